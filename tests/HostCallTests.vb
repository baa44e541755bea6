Imports System.Reflection

''' <summary>What the host calls on the control, and the control's own events.</summary>
Public Class HostCallTests

    ''' <summary>
    ''' Calls a protected On method of Control by reflection with empty arguments, as the framework
    ''' would when the event happens.
    ''' </summary>
    Private Shared Sub Raise(ByVal target As Control, ByVal onEvent As String)
        GetType(Control).GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub ButtonStateByName()
        Using host As New HostedToolbar()
            Dim t As InteropToolStripControl = host.Toolbar
            ' Each state is set through the by-name property, then read through both the button
            ' field and the by-name getter.
            t.ButtonEnabled("FileSave") = False
            Assert.False(t.FileSave.Enabled)
            Assert.False(t.ButtonEnabled("FileSave"))
            t.ButtonChecked("Waveform") = True
            Assert.True(t.Waveform.Checked)
            Assert.True(t.ButtonChecked("Waveform"))
            t.ButtonVisible("Checks") = False
            Assert.False(t.Checks.Visible)
            Assert.False(t.ButtonVisible("Checks"))
            t.ButtonVisible("Checks") = True
            Assert.True(t.ButtonVisible("Checks"))
        End Using
    End Sub

    <Fact>
    Public Sub ButtonStateMatchesOnlyTheItemTypesOfItsRules()
        Using host As New HostedToolbar()
            Dim t As InteropToolStripControl = host.Toolbar
            ' ButtonChecked reads plain buttons only; any other name reads False.
            Assert.False(t.ButtonChecked("FileOpen"))
            Assert.False(t.ButtonChecked("NoSuchButton"))
            ' ButtonVisible reads buttons only, but hides any item of the name, separators too.
            Assert.True(t.ToolStripSeparator1.Visible)
            Assert.False(t.ButtonVisible("ToolStripSeparator1"))
            ' Setting works on the separator although the getter cannot read it back, so only the
            ' field confirms the change.
            t.ButtonVisible("ToolStripSeparator1") = False
            Assert.False(t.ToolStripSeparator1.Visible)
            ' ButtonEnabled takes only names on the strip.
            Assert.Throws(Of NullReferenceException)(Function() t.ButtonEnabled("NoSuchButton"))
        End Using
    End Sub

    <Fact>
    Public Sub SwitchImagesReplacesEveryButtonImageBothWays()
        Using host As New HostedToolbar()
            Dim t As InteropToolStripControl = host.Toolbar
            ' Separators carry no image, and ProfileButton is left out because SwitchImages sets
            ' no image on it.
            Dim buttons As ToolStripItem() = t.ToolStripMain.Items.Cast(Of ToolStripItem)().Where(Function(i) Not TypeOf i Is ToolStripSeparator AndAlso i IsNot t.ProfileButton).ToArray()
            For Each modern As Boolean In {True, False}
                Dim before As Image() = buttons.Select(Function(b) b.Image).ToArray()
                t.SwitchImages(modern)
                ' Lists the buttons whose image is missing or the same object as before and
                ' expects none; comparing by reference means reloading the same picture still
                ' counts as replaced.
                Assert.Equal(Of String)({}, buttons.Where(Function(b, i) b.Image Is before(i) OrElse b.Image Is Nothing).Select(Function(b) b.Name))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub DisplayFontDialogWritesTheChoiceBackOnOkOnly()
        Using host As New HostedToolbar()
            Dim pickBold As Action(Of Form) = Sub(dialog) dialog.Controls.OfType(Of ListBox)().First(Function(l) l.Items.Contains("Bold")).SelectedItem = "Bold"
            Dim fontName As String = FontFamily.GenericSansSerif.Name
            Dim size As Single = 10
            Dim bold As Boolean = False
            Dim answer As New DialogAnswer("Cancel", pickBold)
            ' On Cancel the call returns False and bold stays False, even though Bold was picked
            ' in the dialog.
            Assert.False(host.Toolbar.GetDisplayFont(fontName, size, bold))
            Assert.Equal("Font", answer.Shown)
            Assert.False(bold)
            answer = New DialogAnswer("OK", pickBold)
            Assert.True(host.Toolbar.GetDisplayFont(fontName, size, bold))
            ' On OK the bold choice comes back through the ByRef argument, while name and size,
            ' untouched in the dialog, return as they went in.
            Assert.True(bold)
            Assert.Equal(FontFamily.GenericSansSerif.Name, fontName)
            Assert.Equal(10, size)
        End Using
    End Sub

    <Fact>
    Public Sub AppearanceThroughOleColoursVisibleEnabledAndARefusedBackgroundImage()
        Using host As New HostedToolbar()
            Dim t As InteropToolStripControl = host.Toolbar
            Dim asControl As Control = t
            ' &HFF fills the low byte, which OLE colours hold as red, and &HFF0000 below reads as
            ' blue; each getter returns the integer it was given.
            t.ForegroundColor = &HFF
            Assert.Equal(Color.Red.ToArgb(), asControl.ForeColor.ToArgb())
            Assert.Equal(&HFF, t.ForegroundColor)
            t.BackgroundColor = &HFF0000
            Assert.Equal(Color.Blue.ToArgb(), asControl.BackColor.ToArgb())
            Assert.Equal(&HFF0000, t.BackgroundColor)
            t.Visible = False
            Assert.False(asControl.Visible)
            t.Visible = True
            t.Enabled = False
            Assert.False(asControl.Enabled)
            Assert.False(t.Enabled)

            ' The answer is set up before the setter runs, because the setter shows a message box
            ' that blocks until answered.
            Dim answer As New DialogAnswer("OK")
            t.BackgroundImage = New Bitmap(2, 2)
            Assert.Equal("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", answer.Shown)
            ' The refused image is stored nowhere: the interface property and the base control's
            ' BackgroundImage both stay Nothing.
            Assert.Null(t.BackgroundImage)
            Assert.Null(asControl.BackgroundImage)
            t.Refresh()
        End Using
    End Sub

    <Fact>
    Public Sub ClickAndDoubleClickOnTheControlRaiseClickAndDblClick()
        Using host As New HostedToolbar()
            ' Click and DblClick are the control's own events, raised from the base OnClick and
            ' OnDoubleClick, and the host records them in order.
            Raise(host.Toolbar, "OnClick")
            Raise(host.Toolbar, "OnDoubleClick")
            Assert.Equal({"Click", "DblClick"}, host.Events)
        End Using
    End Sub

    ''' <summary>
    ''' A host that is no .NET form hears of focus only through LostFocus: the control's own and
    ''' its strip's. The form's text box beside the control takes focus away from it.
    ''' </summary>
    <Fact>
    Public Sub LosingFocusRaisesLeaveValidatingAndValidatedOnceFocusHasLeftTheWholeControl()
        Using host As New HostedToolbar()
            Dim t As InteropToolStripControl = host.Toolbar
            Dim beside As New TextBox()
            host.Form.Controls.Add(beside)
            ' Focus starts on the strip inside the control, so a LostFocus on the control here
            ' does not leave the whole control and must raise nothing.
            t.ToolStripMain.Focus()
            Application.DoEvents()
            host.Events.Clear()
            Raise(t, "OnLostFocus")
            Assert.Empty(host.Events)

            beside.Focus()
            Application.DoEvents()
            host.Events.Clear()
            ' With focus now on the text box beside the control, both LostFocus calls count as
            ' leaving it, each raising Leave, Validating and Validated, six events in all.
            Raise(t.ToolStripMain, "OnLostFocus")
            Raise(t, "OnLostFocus")
            Assert.Equal({"Leave", "Validating", "Validated", "Leave", "Validating", "Validated"}, host.Events)
        End Using
    End Sub

End Class
