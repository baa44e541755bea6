Imports System.Reflection

' Windows Forms under Mono wants one form at a time on one thread.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The toolbar on a shown form, hosted by the example host, with the events it has raised.
''' </summary>
Friend NotInheritable Class HostedToolbar
    Implements IDisposable

    Friend ReadOnly Events As New List(Of String)
    Friend ReadOnly Toolbar As InteropToolStripControl = ExampleHost.ExampleHost.AddToolbar(AddressOf Events.Add)
    Friend ReadOnly Form As Form = Toolbar.FindForm()

    Friend Sub New()
        Form.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks the item as a user does: on its strip, the mouse moves onto it, presses and lets go.</summary>
    Friend Shared Sub Click(ByVal item As ToolStripItem)
        Mouse(item, New Point(item.Width \ 2, item.Height \ 2), "OnMouseMove", "OnMouseDown", "OnMouseUp")
    End Sub

    ''' <summary>Clicks the main part of a split button.</summary>
    Friend Shared Sub ClickButton(ByVal button As ToolStripSplitButton)
        Mouse(button, New Point(button.ButtonBounds.Width \ 2, button.Height \ 2), "OnMouseMove", "OnMouseDown", "OnMouseUp")
    End Sub

    ''' <summary>Presses the mouse on the arrow of a split button.</summary>
    Friend Shared Sub PressArrow(ByVal button As ToolStripSplitButton)
        Mouse(button, New Point(button.ButtonBounds.Width + button.DropDownButtonWidth \ 2, button.Height \ 2), "OnMouseMove", "OnMouseDown")
    End Sub

    Private Shared Sub Mouse(ByVal item As ToolStripItem, ByVal offset As Point, ByVal ParamArray steps As String())
        Dim at As New Point(item.Bounds.X + offset.X, item.Bounds.Y + offset.Y)
        For Each stepName As String In steps
            Dim buttons As MouseButtons = If(stepName = "OnMouseMove", MouseButtons.None, MouseButtons.Left)
            GetType(Control).GetMethod(stepName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(item.Owner, New Object() {New MouseEventArgs(buttons, 1, at.X, at.Y, 0)})
        Next
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
    End Sub

End Class

''' <summary>
''' Answers the next modal dialog that opens on this thread with its button of the given text, as
''' a user would. Shown is what the dialog showed: a message box's text, else its title.
''' </summary>
Friend NotInheritable Class DialogAnswer

    Friend Shown As String

    Friend Sub New(ByVal buttonText As String, Optional ByVal prepare As Action(Of Form) = Nothing)
        Dim timer As New Timer With {.Interval = 20}
        AddHandler timer.Tick, Sub()
                                   Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                                   If dialog Is Nothing Then Return
                                   timer.Dispose()
                                   ' Mono's message box keeps its text in this field.
                                   Dim text As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                   Shown = If(text Is Nothing, dialog.Text, CStr(text.GetValue(dialog)))
                                   If prepare IsNot Nothing Then prepare(dialog)
                                   dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = buttonText).PerformClick()
                               End Sub
        timer.Start()
    End Sub

End Class
