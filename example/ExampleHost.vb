''' <summary>
''' An example host: a Windows Forms program that puts the toolbar on a form, as the host program
''' does, and writes each event that the toolbar raises, with its arguments, to standard output.
''' </summary>
Public Module ExampleHost

    ''' <summary>
    ''' Puts a new toolbar on a new form, with two names in its Open list, and hands each event
    ''' that it raises to say, as one line: the event's name, then its arguments.
    ''' </summary>
    Public Function AddToolbar(ByVal say As Action(Of String)) As InteropToolStripControl.InteropToolStripControl
        Dim form As New Form With {.Text = "InteropToolStripControl example host", .Width = 1200, .Height = 150}
        Dim toolbar As New InteropToolStripControl.InteropToolStripControl()
        form.Controls.Add(toolbar)
        toolbar.AddMenuItem("first.srt")
        toolbar.AddMenuItem("second.srt")

        AddHandler toolbar.Click, Sub() say("Click")
        AddHandler toolbar.DblClick, Sub() say("DblClick")
        AddHandler toolbar.Leave, Sub() say("Leave")
        AddHandler toolbar.Validating, Sub() say("Validating")
        AddHandler toolbar.Validated, Sub() say("Validated")
        AddHandler toolbar.ButtonClicked, Sub(name) say("ButtonClicked " & name)
        AddHandler toolbar.OpenButtonClicked, Sub() say("OpenButtonClicked")
        AddHandler toolbar.OpenDropDownClicked, Sub(name, index) say("OpenDropDownClicked " & name & " " & index)
        AddHandler toolbar.ImportButtonClicked, Sub() say("ImportButtonClicked")
        AddHandler toolbar.ImportDropDownClicked, Sub(name) say("ImportDropDownClicked " & name)
        AddHandler toolbar.ExportButtonClicked, Sub() say("ExportButtonClicked")
        AddHandler toolbar.ExportDropDownClicked, Sub(name) say("ExportDropDownClicked " & name)
        AddHandler toolbar.BackupButtonClicked, Sub() say("BackupButtonClicked")
        AddHandler toolbar.BackupDropDownClicked, Sub(name) say("BackupDropDownClicked " & name)
        AddHandler toolbar.FileCleanSettingsClicked, Sub() say("FileCleanSettingsClicked")
        AddHandler toolbar.FileCleanClicked, Sub() say("FileCleanClicked")
        AddHandler toolbar.ProfileDropDownClicked, Sub(name) say("ProfileDropDownClicked " & name)
        AddHandler toolbar.DisplaySettingsClicked, Sub() say("DisplaySettingsClicked")
        AddHandler toolbar.DisplaySettingsDropDownClicked, Sub(name) say("DisplaySettingsDropDownClicked " & name)
        AddHandler toolbar.AspectDropDownClicked, Sub(name) say("AspectDropDownClicked " & name)
        AddHandler toolbar.VideoFormatDropDownClicked, Sub(text) say("VideoFormatDropDownClicked " & text)
        AddHandler toolbar.VideoScalingChanged, Sub(scale) say("VideoScalingChanged " & scale)
        AddHandler toolbar.ChecksButtonClicked, Sub() say("ChecksButtonClicked")
        AddHandler toolbar.ChecksDropDownClicked, Sub() say("ChecksDropDownClicked")
        AddHandler toolbar.PunctuationSettingsClicked, Sub() say("PunctuationSettingsClicked")
        AddHandler toolbar.CheckPunctuationButtonClicked, Sub() say("CheckPunctuationButtonClicked")
        AddHandler toolbar.AddOrRemoveButtonsClicked, Sub() say("AddOrRemoveButtonsClicked")
        AddHandler toolbar.DefaultLayoutButtonClicked, Sub() say("DefaultLayoutButtonClicked")
        AddHandler toolbar.UpdateButtonClicked, Sub() say("UpdateButtonClicked")
        Return toolbar
    End Function

    <STAThread()> _
    Sub Main()
        Dim toolbar As InteropToolStripControl.InteropToolStripControl = AddToolbar(AddressOf Console.WriteLine)
        Dim form As Form = toolbar.FindForm()
        ' Once the toolbar shows, the host asks the update server about its own version.
        AddHandler form.Shown, Sub()
                                   Dim version As Version = GetType(ExampleHost).Assembly.GetName().Version
                                   Console.WriteLine("CheckForUpdates " & toolbar.CheckForUpdates(version.Minor, version.Revision))
                               End Sub
        Application.Run(form)
    End Sub

End Module
