Imports System.Collections.Generic
Imports System.Collections.Specialized
Imports UserSettings = InteropToolStripControl.My.MySettings

''' <summary>The strip's layout in the user settings.</summary>
Public Class LayoutTests

    ''' <summary>
    ''' Builds the saved-layout setting in exactly the given order; an empty string stays as its own
    ''' entry, which the skip check below needs.
    ''' </summary>
    Private Shared Function Saved(ByVal ParamArray names As String()) As StringCollection
        Saved = New StringCollection()
        Saved.AddRange(names)
    End Function

    <Fact>
    Public Sub SavedLayoutLoadsInALaterRunAndResetToolbarRestoresTheDesignedOrder()
        ' Taken in the first run, before any drag, so the later run can compare against the order
        ' the strip was built with.
        Dim designed As String()
        Using host As New HostedToolbar()
            Dim strip As ToolStrip = host.Toolbar.ToolStripMain
            designed = ToolbarTests.ItemNames(strip)
            ' The user drags Find to the front of the strip.
            strip.Items.Insert(0, host.Toolbar.Find)
            ' The form is disposed at End Using, so only the saved setting carries the moved order
            ' into the next hosted toolbar.
            host.Toolbar.SaveLayout()
        End Using
        ' A later run reads the user settings anew.
        UserSettings.Default.Reload()
        Using host As New HostedToolbar()
            Dim t As InteropToolStripControl = host.Toolbar
            t.LoadLayout()
            ' The expected order is Find first, then every other designed name in its designed
            ' order; for example, A, B, Find, C becomes Find, A, B, C.
            Assert.Equal({"Find"}.Concat(designed.Where(Function(n) n <> "Find")), ToolbarTests.ItemNames(t.ToolStripMain))

            t.ContextMenuStrip1.Show(t.ToolStripMain, Point.Empty)
            HostedToolbar.Click(t.DefaultLayoutToolStripMenuItem)
            Assert.Equal(designed, ToolbarTests.ItemNames(t.ToolStripMain))
            ' The reset is expected to rewrite the saved setting as well as the strip.
            Assert.Equal(designed, UserSettings.Default.ToolbarItems.Cast(Of String)())
            Assert.Equal(ToolStripItemAlignment.Right, t.Update.Alignment)
            t.ContextMenuStrip1.Show(t.ToolStripMain, Point.Empty)
            HostedToolbar.Click(t.AddOrRemoveButtonsToolStripMenuItem)
            Assert.Equal({"DefaultLayoutButtonClicked", "AddOrRemoveButtonsClicked"}, host.Events)
        End Using
    End Sub

    <Fact>
    Public Sub LoadLayoutKeepsTheStripWithoutASavedLayoutSkipsEmptyNamesAndStopsAtAnUnknownOne()
        Try
            Using host As New HostedToolbar()
                Dim t As InteropToolStripControl = host.Toolbar
                Dim designed As String() = ToolbarTests.ItemNames(t.ToolStripMain)
                ' Nothing stands for no saved layout, and loading then leaves the designed strip
                ' as it is.
                UserSettings.Default.ToolbarItems = Nothing
                t.LoadLayout()
                Assert.Equal(designed, ToolbarTests.ItemNames(t.ToolStripMain))

                UserSettings.Default.ToolbarItems = Saved("Update", "", "FileNew")
                t.LoadLayout()
                ' The empty name is skipped, and every designed item left out of the setting is
                ' gone from the strip.
                Assert.Equal({"Update", "FileNew"}, ToolbarTests.ItemNames(t.ToolStripMain))

                UserSettings.Default.ToolbarItems = Saved("FileNew", "Gone", "Update")
                ' FileNew is placed before "Gone" throws, so the strip keeps the names applied up
                ' to the unknown one.
                Assert.Throws(Of KeyNotFoundException)(Sub() t.LoadLayout())
                Assert.Equal({"FileNew"}, ToolbarTests.ItemNames(t.ToolStripMain))
            End Using
        Finally
            ' Reload drops the settings changed here so later tests read the stored values.
            UserSettings.Default.Reload()
        End Try
    End Sub

End Class
