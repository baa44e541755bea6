' Extends a toolbar user control with three jobs. Its mouse-down handlers open a context menu
' below a split button when the arrow part is pressed. It fetches a two-line version file and a
' changes text over HTTP, each streamed into memory, saved to the temp folder and read back, and
' uses the version check to enable and label the Update item. SwitchImages swaps every toolbar
' icon between two image sets, and the scaling menu items raise VideoScalingChanged with a
' percentage.
Imports System.Net
Imports System.IO
Partial Public Class InteropToolStripControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Handler signatures for the control's events; parameterless ones carry no data, while the
    ''' others pass the clicked item's name or text, an index, or an integer scale.
    ''' </summary>
    Public Delegate Sub AddOrRemoveButtonsClickedEventHandler()
    Public Delegate Sub AspectButtonClickedEventHandler()
    Public Delegate Sub AspectDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub BackupButtonClickedEventHandler()
    Public Delegate Sub BackupDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub ButtonClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub CheckPunctuationButtonClickedEventHandler()
    Public Delegate Sub ChecksButtonClickedEventHandler()
    Public Delegate Sub ChecksDropDownClickedEventHandler()
    Public Delegate Sub ClickEventHandler()
    Public Delegate Sub DblClickEventHandler()
    Public Delegate Sub DefaultLayoutButtonClickedEventHandler()
    Public Delegate Sub DisplaySettingsClickedEventHandler()
    Public Delegate Sub DisplaySettingsDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub ExportButtonClickedEventHandler()
    Public Delegate Sub ExportDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub FileCleanClickedEventHandler()
    Public Delegate Sub FileCleanSettingsClickedEventHandler()
    Public Delegate Sub ImportButtonClickedEventHandler()
    Public Delegate Sub ImportDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub OpenButtonClickedEventHandler()
    Public Delegate Sub OpenDropDownClickedEventHandler(ByVal ButtonName As String, ByVal index As Integer)
    Public Delegate Sub ProfileDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub PunctuationSettingsClickedEventHandler()
    Public Delegate Sub TargetVideoFormatDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub UpdateButtonClickedEventHandler()
    Public Delegate Sub UpdateChangesButtonClickedEventHandler()
    Public Delegate Sub VideoFormatDropDownClickedEventHandler(ByVal ItemText As String)
    Public Delegate Sub VideoScalingChangedEventHandler(ByVal newScale As Integer)

    Private Sub FileExport_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles FileExport.MouseDown
        ' Only presses to the right of ButtonBounds, which is on the drop-down arrow, open the
        ' menu; a press on the main part falls through to the button's normal click.
        If e.X > FileExport.ButtonBounds.Width Then
            ' Bounds is relative to ToolStripMain, so it is converted to screen coordinates before
            ' Show. For example, a button at (40,0) on a strip at screen (100,200) with a
            ' 23-pixel-high button gives a menu at (140,222), one pixel over the button's bottom
            ' edge.
            Dim point As New Point(FileExport.Bounds.X, FileExport.Bounds.Y)
            Dim location As Point = ToolStripMain.PointToScreen(point)
            cmExport.Show(location.X, location.Y + FileExport.ButtonBounds.Height - 1)
        End If
    End Sub

    Private Sub ProfileButton_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles ProfileButton.MouseDown
        ' Same arrow-area test and placement as FileExport_MouseDown, opening cmProfile.
        If e.X > ProfileButton.ButtonBounds.Width Then
            Dim point As New Point(ProfileButton.Bounds.X, ProfileButton.Bounds.Y)
            Dim location As Point = ToolStripMain.PointToScreen(point)
            cmProfile.Show(location.X, location.Y + ProfileButton.ButtonBounds.Height - 1)
        End If
    End Sub

    Private Sub Checks_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Checks.MouseDown
        ' Same arrow-area test and placement as FileExport_MouseDown, opening cmChecks.
        If e.X > Checks.ButtonBounds.Width Then
            Dim point As New Point(Checks.Bounds.X, Checks.Bounds.Y)
            Dim location As Point = ToolStripMain.PointToScreen(point)
            cmChecks.Show(location.X, location.Y + Checks.ButtonBounds.Height - 1)
        End If
    End Sub

    Private Sub CheckPunctuation_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles CheckPunctuation.MouseDown
        ' Same arrow-area test and placement as FileExport_MouseDown, opening cmPunctuation.
        If e.X > CheckPunctuation.ButtonBounds.Width Then
            Dim point As New Point(CheckPunctuation.Bounds.X, CheckPunctuation.Bounds.Y)
            Dim location As Point = ToolStripMain.PointToScreen(point)
            cmPunctuation.Show(location.X, location.Y + CheckPunctuation.ButtonBounds.Height - 1)
        End If
    End Sub

    Private Sub DisplaySettings_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DisplaySettings.MouseDown
        ' Same arrow-area test and placement as FileExport_MouseDown, opening cmDisplay.
        If e.X > DisplaySettings.ButtonBounds.Width Then
            Dim point As New Point(DisplaySettings.Bounds.X, DisplaySettings.Bounds.Y)
            Dim location As Point = ToolStripMain.PointToScreen(point)
            cmDisplay.Show(location.X, location.Y + DisplaySettings.ButtonBounds.Height - 1)
        End If
    End Sub

    Private Sub FileOpen_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles FileOpen.MouseDown
        ' Same arrow-area test and placement as FileExport_MouseDown, opening cmFiles.
        If e.X > FileOpen.ButtonBounds.Width Then
            Dim point As New Point(FileOpen.Bounds.X, FileOpen.Bounds.Y)
            Dim location As Point = ToolStripMain.PointToScreen(point)
            cmFiles.Show(location.X, location.Y + FileOpen.ButtonBounds.Height - 1)
        End If
    End Sub

    ''' <summary>
    ''' The Update item's Enabled state doubles as the stored result. A failed download also
    ''' disables it, shows the "no updates" tooltip and returns False, so callers cannot tell a
    ''' failure from being up to date.
    ''' </summary>
    Public Function CheckForUpdates(ByVal currentMinorVersion As Integer, ByVal currentRevisionNumber As Integer) As Boolean
        Me.Update.Enabled = GetWebVersionFile(currentMinorVersion, currentRevisionNumber)
        If Me.Update.Enabled Then
            Me.Update.ToolTipText = "Updates are available. Click to download"
        Else
            Me.Update.ToolTipText = "No updates are currently available"
        End If
        Return Me.Update.Enabled
    End Function

    ''' <summary>
    ''' Returns True only when the server's version is newer. Every network or disk failure shows a
    ''' message box and returns False.
    ''' </summary>
    Private Function GetWebVersionFile(ByVal currentMinorVersion As Integer, ByVal currentRevisionNumber As Integer) As Boolean
        Dim newMinorVersion As Integer = 0
        Dim newRevisionNumber As Integer = 0

        'Get the URL to the webpage that contains the version number
        Dim sURL As String = "http://www.vendor.example/downloads/app6/version.txt"

        Dim s As Stream
        Dim tempVersionFile As String

        Try
            ' Both the request and the response are created inside the Try, so a DNS, connection
            ' or HTTP error status ends here. The exception message becomes the message box title.
            Dim mywebrequest As HttpWebRequest = DirectCast(WebRequest.Create(sURL), HttpWebRequest)
            Dim mywebresponse As HttpWebResponse = DirectCast(mywebrequest.GetResponse(), HttpWebResponse)
            s = mywebresponse.GetResponseStream()
        Catch exc As Exception
            MsgBox("Cannot connect to server", MsgBoxStyle.Critical, exc.Message)
            Return False
        End Try

        ' Starts as an empty array so the variable is assigned even though it is always replaced
        ' from the MemoryStream on success.
        Dim versiondata As Byte() = New Byte() {}

        ' Counts the bytes read from the network stream.
        Dim readbytes As Integer = 0
        ' Reads the response in 4096-byte blocks until Read returns 0.
        Dim chunk(4095) As Byte

        Try
            Using received As New MemoryStream()
                While True
                    ' Read may return fewer bytes than the chunk size, so only iBytesRead bytes
                    ' are copied each pass; zero marks the end of the response body.
                    Dim iBytesRead As Integer = s.Read(chunk, 0, chunk.Length)
                    ' When no more bytes were read, the loop is exited.
                    If iBytesRead = 0 Then
                        Exit While
                    End If
                    received.Write(chunk, 0, iBytesRead)
                    ' Increase the number of bytes read.
                    readbytes += iBytesRead
                    ' Lets the UI thread process pending messages between blocks, so the form
                    ' stays responsive during a slow download.
                    Application.DoEvents()
                End While
                ' After the loop the array length equals readbytes, so the later write of
                ' readbytes bytes stores the whole body.
                versiondata = received.ToArray()
            End Using
        Catch exc As Exception
            MsgBox("Cannot read from server: " & exc.Message, MsgBoxStyle.Critical)
            Return False
        Finally
            ' Closing the response stream also closes the response and frees its connection.
            s.Close()
        End Try

        'Write the file to a temp directory
        Try
            ' FileMode.Create below overwrites any version.txt left by an earlier check.
            tempVersionFile = System.IO.Path.GetTempPath & "\version.txt"
            Using writeStream As New FileStream(tempVersionFile, FileMode.Create, FileAccess.Write)
                Call writeStream.Write(versiondata, 0, readbytes)
            End Using

        Catch exc As Exception
            MsgBox("Cannot save temporary version file to disk: " & exc.Message, MsgBoxStyle.Critical)
            Return False
        End Try
        'Read the file from disk
        Using sReader As StreamReader = New StreamReader(tempVersionFile)
            ' The file must hold the minor version on its first line and the revision on its
            ' second; each line is converted with CInt.
            newMinorVersion = CInt(sReader.ReadLine)
            newRevisionNumber = CInt(sReader.ReadLine)
        End Using

        ' Either a higher minor version, or a higher revision with a minor version not lower. With
        ' current 5.3: server 5.4 gives True, 6.0 gives True, 4.9 gives False and 5.3 gives False.
        If (newMinorVersion > currentMinorVersion Or _
            ((newRevisionNumber > currentRevisionNumber) AndAlso (newMinorVersion >= currentMinorVersion))) Then

            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Downloads the change notes in the same way as the version file and returns their full text,
    ''' or Nothing when they cannot be downloaded or saved.
    ''' </summary>
    Public Function GetWebChangesFile() As String
        'Get the URL to the webpage that contains the changes file
        Dim sURL As String = "http://www.vendor.example/downloads/app6/changes.txt"

        Dim s As Stream
        Dim tempChangesFile As String
        Dim changes As String

        ' Same connect-and-stream steps as GetWebVersionFile, but failures return Nothing instead
        ' of False.
        Try
            Dim mywebrequest As HttpWebRequest = DirectCast(WebRequest.Create(sURL), HttpWebRequest)
            Dim mywebresponse As HttpWebResponse = DirectCast(mywebrequest.GetResponse(), HttpWebResponse)
            s = mywebresponse.GetResponseStream()
        Catch exc As Exception
            MsgBox("Cannot connect to server", MsgBoxStyle.Critical, exc.Message)
            Return Nothing
        End Try

        Dim changesdata As Byte() = New Byte() {}

        ' Counts the bytes read from the network stream.
        Dim readbytes As Integer = 0
        Dim chunk(4095) As Byte

        Try
            Using received As New MemoryStream()
                While True
                    ' Reads in 4096-byte blocks until Read returns zero, appending each partial
                    ' block to the MemoryStream.
                    Dim iBytesRead As Integer = s.Read(chunk, 0, chunk.Length)
                    ' When no more bytes were read, the loop is exited.
                    If iBytesRead = 0 Then
                        Exit While
                    End If
                    received.Write(chunk, 0, iBytesRead)
                    ' Increase the number of bytes read.
                    readbytes += iBytesRead
                    ' Keeps the UI processing messages while the changes text downloads.
                    Application.DoEvents()
                End While
                changesdata = received.ToArray()
            End Using
        Catch exc As Exception
            MsgBox("Cannot read from server: " & exc.Message, MsgBoxStyle.Critical)
            Return Nothing
        Finally
            ' Closing the response stream also closes the response and frees its connection.
            s.Close()
        End Try

        'Write the file to a temp directory
        Try
            ' Saved under a fixed name in the temp folder, replacing any earlier copy.
            tempChangesFile = System.IO.Path.GetTempPath & "\changes.txt"
            Using writeStream As New FileStream(tempChangesFile, FileMode.Create, FileAccess.Write)
                Call writeStream.Write(changesdata, 0, readbytes)
            End Using

        Catch exc As Exception
            ' Shows an error and returns Nothing when the temp file cannot be created or written.
            MsgBox("Cannot save temporary version file to disk: " & exc.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try
        'Read the file from disk
        Using sReader As StreamReader = New StreamReader(tempChangesFile)
            ' Returns the whole file as one string, line breaks included, decoded by
            ' StreamReader's default encoding detection.
            changes = sReader.ReadToEnd
        End Using

        Return changes

    End Function

    ''' <summary>
    ''' m_modernIcons records the chosen set before the icons are swapped. True selects the images
    ''' whose resource names end in _10; False selects the unsuffixed set.
    ''' </summary>
    Public Sub SwitchImages(ByVal modern As Boolean)
        m_modernIcons = modern
        If modern = True Then
            FileNew.Image = My.Resources.filenew_10
            FileOpen.Image = My.Resources.fileopen_10
            FileSave.Image = My.Resources.save_10
            FileSaveAs.Image = My.Resources.saveas_10
            FileSaveAll.Image = My.Resources.saveall_10
            FileClean.Image = My.Resources.fileclean_10
            ' The backups icon shows on or off from m_backUpsEnabled, so it matches the backup
            ' state whenever the images are switched.
            If m_backUpsEnabled Then
                FileBackups.Image = My.Resources.backuparrow_on_10
            Else
                FileBackups.Image = My.Resources.backuparrow_off_10
            End If
            FileImport.Image = My.Resources.import_10
            FileExport.Image = My.Resources.export_10
            Find.Image = My.Resources.find_10
            GoToSubtitle.Image = My.Resources._goto_10
            QuickView.Image = My.Resources.qv_10
            Report.Image = My.Resources.reportview_10
            Notebook.Image = My.Resources.notebook_10
            Converter.Image = My.Resources.measure_10
            Proof.Image = My.Resources.spell_10
            CheckPunctuation.Image = My.Resources.punctuation_10
            Checks.Image = My.Resources.checks_10
            DisplaySettings.Image = My.Resources.letterbox_10
            Waveform.Image = My.Resources.waveform_10
            syncvideotosubs.Image = My.Resources.sync_10
            Update.Image = My.Resources.info_10

        Else
            FileNew.Image = My.Resources.filenew
            FileOpen.Image = My.Resources.fileopen
            FileSave.Image = My.Resources.save
            FileSaveAs.Image = My.Resources.saveas
            FileSaveAll.Image = My.Resources.saveall
            FileClean.Image = My.Resources.fileclean
            ' Picks the backups arrow from m_backUpsEnabled in this branch as well.
            If m_backUpsEnabled Then
                FileBackups.Image = My.Resources.backuparrow_on_10
            Else
                FileBackups.Image = My.Resources.backuparrow_off_10
            End If
            FileImport.Image = My.Resources.Import
            FileExport.Image = My.Resources.export
            Find.Image = My.Resources.find
            GoToSubtitle.Image = My.Resources._goto
            QuickView.Image = My.Resources.quickview
            Report.Image = My.Resources.reportview
            Notebook.Image = My.Resources.notebook
            Converter.Image = My.Resources.measure
            Proof.Image = My.Resources.spell
            CheckPunctuation.Image = My.Resources.punctuation
            Checks.Image = My.Resources.checks
            DisplaySettings.Image = My.Resources.letterbox
            Waveform.Image = My.Resources.waveform
            syncvideotosubs.Image = My.Resources.sync
            Update.Image = My.Resources.info
        End If
    End Sub

    Private Sub VideoScaling100_Click(sender As Object, e As EventArgs) Handles VideoScaling100.Click
        ' Each scaling menu item raises the event with its percentage as an integer; 100 is the
        ' unscaled size.
        RaiseEvent VideoScalingChanged(100)
    End Sub

    Private Sub VideoScaling125_Click(sender As Object, e As EventArgs) Handles VideoScaling125.Click
        ' Raises VideoScalingChanged with 125 for this menu item.
        RaiseEvent VideoScalingChanged(125)
    End Sub

    Private Sub VideoScaling150_Click(sender As Object, e As EventArgs) Handles VideoScaling150.Click
        ' Raises VideoScalingChanged with 150 for this menu item.
        RaiseEvent VideoScalingChanged(150)
    End Sub

    Private Sub VideoScaling200_Click(sender As Object, e As EventArgs) Handles VideoScaling200.Click
        ' Raises VideoScalingChanged with 200, the largest scale offered here.
        RaiseEvent VideoScalingChanged(200)
    End Sub
End Class
