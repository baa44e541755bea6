''' <summary>
''' An example host: a Windows Forms program that puts the toolbar on a form, as the host program
''' does, and writes each event that the toolbar raises, with its arguments, to standard output.
''' </summary>
Module ExampleHost

    Private Sub Say(ByVal eventName As String, ByVal ParamArray args() As Object)
        Console.WriteLine(String.Join(" ", New Object() {eventName}.Concat(args)))
    End Sub

    <STAThread()> _
    Sub Main()
        Dim form As New Form With {.Text = "InteropToolStripControl example host", .Width = 1200, .Height = 150}
        Dim toolbar As New InteropToolStripControl.InteropToolStripControl()
        form.Controls.Add(toolbar)
        toolbar.AddMenuItem("first.srt")
        toolbar.AddMenuItem("second.srt")

        AddHandler toolbar.Click, Sub() Say("Click")
        AddHandler toolbar.DblClick, Sub() Say("DblClick")
        AddHandler toolbar.Leave, Sub() Say("Leave")
        AddHandler toolbar.Validating, Sub() Say("Validating")
        AddHandler toolbar.Validated, Sub() Say("Validated")
        AddHandler toolbar.ButtonClicked, Sub(name) Say("ButtonClicked", name)
        AddHandler toolbar.OpenButtonClicked, Sub() Say("OpenButtonClicked")
        AddHandler toolbar.OpenDropDownClicked, Sub(name, index) Say("OpenDropDownClicked", name, index)
        AddHandler toolbar.ImportButtonClicked, Sub() Say("ImportButtonClicked")
        AddHandler toolbar.ImportDropDownClicked, Sub(name) Say("ImportDropDownClicked", name)
        AddHandler toolbar.ExportButtonClicked, Sub() Say("ExportButtonClicked")
        AddHandler toolbar.ExportDropDownClicked, Sub(name) Say("ExportDropDownClicked", name)
        AddHandler toolbar.BackupButtonClicked, Sub() Say("BackupButtonClicked")
        AddHandler toolbar.BackupDropDownClicked, Sub(name) Say("BackupDropDownClicked", name)
        AddHandler toolbar.FileCleanSettingsClicked, Sub() Say("FileCleanSettingsClicked")
        AddHandler toolbar.FileCleanClicked, Sub() Say("FileCleanClicked")
        AddHandler toolbar.ProfileDropDownClicked, Sub(name) Say("ProfileDropDownClicked", name)
        AddHandler toolbar.DisplaySettingsClicked, Sub() Say("DisplaySettingsClicked")
        AddHandler toolbar.DisplaySettingsDropDownClicked, Sub(name) Say("DisplaySettingsDropDownClicked", name)
        AddHandler toolbar.AspectDropDownClicked, Sub(name) Say("AspectDropDownClicked", name)
        AddHandler toolbar.VideoFormatDropDownClicked, Sub(text) Say("VideoFormatDropDownClicked", text)
        AddHandler toolbar.VideoScalingChanged, Sub(scale) Say("VideoScalingChanged", scale)
        AddHandler toolbar.ChecksButtonClicked, Sub() Say("ChecksButtonClicked")
        AddHandler toolbar.ChecksDropDownClicked, Sub() Say("ChecksDropDownClicked")
        AddHandler toolbar.PunctuationSettingsClicked, Sub() Say("PunctuationSettingsClicked")
        AddHandler toolbar.CheckPunctuationButtonClicked, Sub() Say("CheckPunctuationButtonClicked")
        AddHandler toolbar.AddOrRemoveButtonsClicked, Sub() Say("AddOrRemoveButtonsClicked")
        AddHandler toolbar.DefaultLayoutButtonClicked, Sub() Say("DefaultLayoutButtonClicked")
        AddHandler toolbar.UpdateButtonClicked, Sub() Say("UpdateButtonClicked")

        AddHandler form.Shown, Sub()
                                   Dim version As Version = GetType(ExampleHost).Assembly.GetName().Version
                                   Say("CheckForUpdates", toolbar.CheckForUpdates(version.Minor, version.Revision))
                               End Sub
        Application.Run(form)
    End Sub

End Module
