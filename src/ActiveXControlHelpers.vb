''' <summary>
''' What an ActiveX host that is not a .NET form needs from the control: OLE colours, and the
''' focus handling that such a host does not do for it.
''' </summary>
Friend Module ActiveXControlHelpers

    Friend Function GetOleColorFromColor(ByVal inColor As Color) As Integer
        Return ColorTranslator.ToOle(inColor)
    End Function

    Friend Function GetColorFromOleColor(ByVal oleColor As Integer) As Color
        Return ColorTranslator.FromOle(oleColor)
    End Function

    ''' <summary>
    ''' Joins the handler to the LostFocus of the control and of each of its children, so that
    ''' the handler hears of every loss of focus inside the control.
    ''' </summary>
    Friend Sub WireUpHandlers(ByVal ctl As Control, ByVal handler As EventHandler)
        AddHandler ctl.LostFocus, handler
        For Each child As Control In ctl.Controls
            WireUpHandlers(child, handler)
        Next
    End Sub

    ''' <summary>
    ''' Hands the control's own loss of focus to the same ValidationHandler as its children's.
    ''' </summary>
    Friend Sub HandleFocus(ByVal ctl As InteropToolStripControl)
        ctl.ValidationHandler(ctl, EventArgs.Empty)
    End Sub

End Module
