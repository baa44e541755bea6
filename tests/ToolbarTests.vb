''' <summary>
''' The strip, its buttons and the menus of its split buttons, clicked on a shown toolbar as a
''' user clicks them.
''' </summary>
Public Class ToolbarTests

    ''' <summary>
    ''' Every item's Name as built, separators included, in strip order.
    ''' </summary>
    Private Shared ReadOnly DesignedOrder As String() = {"FileNew", "FileOpen", "FileSave", "FileSaveAs", "FileSaveAll", "FileClean", "FileBackups", "ToolStripSeparator1", "FileImport", "FileExport", "ToolStripSeparator5", "Find", "GoToSubtitle", "QuickView", "Report", "ToolStripSeparator4", "ProfileButton", "ToolStripSeparator6", "Notebook", "Converter", "Proof", "CheckPunctuation", "Checks", "ToolStripSeparator2", "DisplaySettings", "Waveform", "ToolStripSeparator13", "syncvideotosubs", "Update"}

    ''' <summary>
    ''' Uses Name rather than Text, so separators are listed too and the order is the strip's own
    ''' order.
    ''' </summary>
    Friend Shared Function ItemNames(ByVal strip As ToolStrip) As String()
        Return strip.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Name).ToArray()
    End Function

    <Fact>
    Public Sub NewToolbarShowsEveryButtonWithItsImageAndRenderersDockedAtTheTop()
        Using host As New HostedToolbar()
            Dim t As InteropToolStripControl = host.Toolbar
            Assert.Equal(DesignedOrder, ItemNames(t.ToolStripMain))
            ' Separators are left out because they have no image to check.
            Assert.All(t.ToolStripMain.Items.Cast(Of ToolStripItem)().Where(Function(i) Not TypeOf i Is ToolStripSeparator), Sub(i) Assert.NotNull(i.Image))
            Assert.True(t.ToolStripMain.Visible)
            Assert.Equal(DockStyle.Top, t.Dock)
            Assert.IsType(Of clsMyToolStripRenderer)(t.ToolStripMain.Renderer)
            ' The cast expects the custom renderer to derive from ToolStripProfessionalRenderer;
            ' otherwise DirectCast throws.
            Assert.False(DirectCast(t.ToolStripMain.Renderer, ToolStripProfessionalRenderer).RoundedEdges)
            For Each menu As ContextMenuStrip In {t.cmBackups, t.cmChecks, t.cmClean, t.cmDisplay, t.cmExport, t.cmFiles, t.cmImport, t.cmProfile, t.cmPunctuation}
                Assert.IsType(Of clsMyContextMenuRenderer)(menu.Renderer)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub PlainButtonsRaiseButtonClickedWithTheirNames()
        ' Clicked in this order, and the expected events keep the same order, each as
        ' "ButtonClicked " and the name.
        Dim names As String() = {"FileNew", "FileSave", "FileSaveAs", "FileSaveAll", "Find", "GoToSubtitle", "QuickView", "Report", "Notebook", "Converter", "Proof", "Waveform", "syncvideotosubs"}
        Using host As New HostedToolbar()
            For Each name As String In names
                HostedToolbar.Click(host.Toolbar.ToolStripMain.Items(name))
            Next
            ' ProfileButton is a split button, so only its main part is clicked, and it is
            ' expected to raise the same event as the plain buttons.
            HostedToolbar.ClickButton(host.Toolbar.ProfileButton)
            Assert.Equal(names.Concat({"ProfileButton"}).Select(Function(n) "ButtonClicked " & n), host.Events)
        End Using
    End Sub

    ''' <summary>
    ''' Clicks the split button's main part, opens its menu with the arrow and clicks the item;
    ''' then, where the host has a call that closes the menu, opens the menu again and closes it
    ''' so. Returns the events raised.
    ''' </summary>
    Private Shared Function UseSplitButton(ByVal host As HostedToolbar, ByVal button As ToolStripSplitButton, ByVal menu As ContextMenuStrip, ByVal item As ToolStripItem, Optional ByVal close As Action = Nothing) As List(Of String)
        ' The main part is clicked first, so its event comes before the menu item's event in the
        ' list.
        HostedToolbar.ClickButton(button)
        ' Only move and press are sent to the arrow, with no release; the next assertion shows the
        ' press alone opens the menu.
        HostedToolbar.PressArrow(button)
        Assert.True(menu.Visible)
        HostedToolbar.Click(item)
        If close IsNot Nothing Then
            ' The menu is opened again so that the close call has a shown menu to hide.
            HostedToolbar.PressArrow(button)
            close()
            Assert.False(menu.Visible)
        End If
        ' This is the host's shared list, so it holds every event raised since the host was
        ' created, not only the ones from this call.
        Return host.Events
    End Function

    <Fact>
    Public Sub OpenListFillsAndNamesTheClickedFileWithItsIndexAfterRemovals()
        Using host As New HostedToolbar()
            Dim t As InteropToolStripControl = host.Toolbar
            ' The list is emptied first so it holds exactly the four names added below.
            t.ClearOpenDropDownItems()
            For Each name As String In {"a.srt", "b.srt", "c.srt", "d.srt"}
                t.AddMenuItem(name)
            Next
            t.RemoveMenuItem("b.srt")
            ' Removing a name that is not in the list is expected to change nothing and to throw
            ' nothing.
            t.RemoveMenuItem("none.srt")
            Assert.Equal({"a.srt", "c.srt", "d.srt"}, t.cmFiles.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
            ' After b.srt is removed the list is a, c, d, so item 2 is d.srt, and the event
            ' reports that index after removals rather than its original 3.
            Assert.Equal({"OpenButtonClicked", "OpenDropDownClicked d.srt 2"}, UseSplitButton(host, t.FileOpen, t.cmFiles, t.cmFiles.Items(2), AddressOf t.CloseFileOpenDropDown))
        End Using
    End Sub

    <Fact>
    Public Sub ImportButtonAndMenu()
        Using host As New HostedToolbar()
            Dim t As InteropToolStripControl = host.Toolbar
            Assert.Equal({"ImportButtonClicked", "ImportDropDownClicked SubRipToolStripMenuItem1"}, UseSplitButton(host, t.FileImport, t.cmImport, t.SubRipToolStripMenuItem1, AddressOf t.CloseFileImportDropDown))
        End Using
    End Sub

    <Fact>
    Public Sub ExportButtonAndMenu()
        Using host As New HostedToolbar()
            Dim t As InteropToolStripControl = host.Toolbar
            Assert.Equal({"ExportButtonClicked", "ExportDropDownClicked BatchExportToolStripMenuItem"}, UseSplitButton(host, t.FileExport, t.cmExport, t.BatchExportToolStripMenuItem, AddressOf t.CloseFileExportDropDown))
        End Using
    End Sub

    <Fact>
    Public Sub BackupsButtonMenuStatusAndTooltip()
        Using host As New HostedToolbar()
            Dim t As InteropToolStripControl = host.Toolbar
            ' No close call is passed, so the menu is not opened again after the item click.
            Assert.Equal({"BackupButtonClicked", "BackupDropDownClicked EnableBackups"}, UseSplitButton(host, t.FileBackups, t.cmBackups, t.EnableBackups))

            ' The images are compared by reference, so each status change must set a different
            ' Image object.
            Dim arrow As Image = t.FileBackups.Image
            t.SetBackupStatus(True)
            Assert.Equal("Disable Backups", t.EnableBackups.Text)
            Assert.NotSame(arrow, t.FileBackups.Image)
            arrow = t.FileBackups.Image
            t.SetBackupStatus(False)
            Assert.Equal("Enable Backups", t.EnableBackups.Text)
            Assert.NotSame(arrow, t.FileBackups.Image)

            t.BackupTooltip = "Backups are on"
            Assert.Equal("Backups are on", t.FileBackups.ToolTipText)
        End Using
    End Sub

    <Fact>
    Public Sub CleanButtonAndCleanFile()
        Using host As New HostedToolbar()
            Dim t As InteropToolStripControl = host.Toolbar
            ' Here the main part raises the settings event and the menu item raises
            ' FileCleanClicked.
            Assert.Equal({"FileCleanSettingsClicked", "FileCleanClicked"}, UseSplitButton(host, t.FileClean, t.cmClean, t.CleanFileToolStripMenuItem))
        End Using
    End Sub

    <Fact>
    Public Sub ProfileMenu()
        Using host As New HostedToolbar()
            Dim t As InteropToolStripControl = host.Toolbar
            Assert.Equal({"ButtonClicked ProfileButton", "ProfileDropDownClicked ProfileExport"}, UseSplitButton(host, t.ProfileButton, t.cmProfile, t.ProfileExport, AddressOf t.CloseProfileButtonDropDown))
        End Using
    End Sub

    <Fact>
    Public Sub DisplaySettingsButtonMenuAndSubmenus()
        Using host As New HostedToolbar()
            Dim t As InteropToolStripControl = host.Toolbar
            ' The result is not checked here; the full event list is checked after the submenu
            ' choices below.
            UseSplitButton(host, t.DisplaySettings, t.cmDisplay, t.LoadPresets, AddressOf t.CloseDisplaySettingsDropDown)
            ' Each pair is a submenu item and a choice inside it; VideoScaling appears four times
            ' so that each scale value is chosen once.
            For Each choice As ToolStripMenuItem() In {({t.VideoAspectRatio, t.aspect185}), ({t.VideoFormat, t.HD1920X1080ToolStripMenuItem}),
                                                        ({t.VideoScaling, t.VideoScaling100}), ({t.VideoScaling, t.VideoScaling125}), ({t.VideoScaling, t.VideoScaling150}), ({t.VideoScaling, t.VideoScaling200})}
                ' The top menu is opened again on every pass so the submenu item is clicked in a
                ' shown menu.
                HostedToolbar.PressArrow(t.DisplaySettings)
                HostedToolbar.Click(choice(0))
                HostedToolbar.Click(choice(1))
            Next
            ' The tooltip is expected to hold the format choice's text; neither the aspect nor the
            ' scaling appears in it.
            Assert.Equal("Display settings - HD (1920 x 1080)", t.DisplaySettingsTooltip)
            ' A click on a submenu's own item, to open it, is a click in the menu too.
            Assert.Equal({"DisplaySettingsClicked", "DisplaySettingsDropDownClicked LoadPresets",
                          "DisplaySettingsDropDownClicked VideoAspectRatio", "AspectDropDownClicked aspect185",
                          "DisplaySettingsDropDownClicked VideoFormat", "VideoFormatDropDownClicked HD (1920 x 1080)",
                          "DisplaySettingsDropDownClicked VideoScaling", "VideoScalingChanged 100", "DisplaySettingsDropDownClicked VideoScaling", "VideoScalingChanged 125",
                          "DisplaySettingsDropDownClicked VideoScaling", "VideoScalingChanged 150", "DisplaySettingsDropDownClicked VideoScaling", "VideoScalingChanged 200"}, host.Events)
            ' Setting the property is expected to reach the button's own tooltip.
            t.DisplaySettingsTooltip = "Display settings"
            Assert.Equal("Display settings", t.DisplaySettings.ToolTipText)
        End Using
    End Sub

    <Fact>
    Public Sub ChecksButtonAndMenu()
        Using host As New HostedToolbar()
            Dim t As InteropToolStripControl = host.Toolbar
            ' Unlike the other menus, the checks event carries no item name.
            Assert.Equal({"ChecksButtonClicked", "ChecksDropDownClicked"}, UseSplitButton(host, t.Checks, t.cmChecks, t.ChooseChecksToRunToolStripMenuItem))
        End Using
    End Sub

    <Fact>
    Public Sub PunctuationButtonAndMenu()
        Using host As New HostedToolbar()
            Dim t As InteropToolStripControl = host.Toolbar
            ' The main part raises the settings event, and the menu item raises the punctuation
            ' check event.
            Assert.Equal({"PunctuationSettingsClicked", "CheckPunctuationButtonClicked"}, UseSplitButton(host, t.CheckPunctuation, t.cmPunctuation, t.PunctuationRulesToolStripMenuItem))
        End Using
    End Sub

End Class
