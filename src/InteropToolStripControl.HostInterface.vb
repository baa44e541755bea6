' Hosts a toolbar user control behind the _InteropToolStripControl interface and passes clicks on
' its buttons, split buttons and context menus to the host as events, which mostly carry the
' clicked item's name. The constructor sets custom renderers and docks the control. WndProc and
' ValidationHandler raise Enter, Leave and validation events for the control as a whole. The
' layout is stored as an ordered list of item names in My.Settings.ToolbarItems: SaveLayout writes
' it, LoadLayout reorders the strip from it, and DefaultLayout rebuilds a fixed order and saves
' it. Many handlers release ToolStripMain's mouse capture before raising an event.
Option Strict Off
Option Explicit On

Partial Public Class InteropToolStripControl
       Inherits System.Windows.Forms.UserControl

       Implements _InteropToolStripControl

       ''' <summary>
       ''' These events are raised by the handlers below. For example, PunctuationSettingsClicked
       ''' comes from the button part of CheckPunctuation, and DefaultLayoutButtonClicked is raised
       ''' only after the default layout has been rebuilt.
       ''' </summary>
       Public Event PunctuationSettingsClicked As PunctuationSettingsClickedEventHandler
       Public Event AddOrRemoveButtonsClicked As AddOrRemoveButtonsClickedEventHandler
       Public Event DefaultLayoutButtonClicked As DefaultLayoutButtonClickedEventHandler
       Public Event UpdateButtonClicked As UpdateButtonClickedEventHandler
       Public Event UpdateChangesButtonClicked As UpdateChangesButtonClickedEventHandler
       Public Event VideoScalingChanged As VideoScalingChangedEventHandler

       ''' <summary>
       ''' The .NET Click of the base control is passed on as the parameterless Click event, so the
       ''' host gets no sender or arguments.
       ''' </summary>
       Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
           RaiseEvent Click()
       End Sub
       Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
           RaiseEvent DblClick()
       End Sub

       ''' <summary>
       ''' Overloads lets this property satisfy the interface member while it reads and writes the
       ''' base Visible value.
       ''' </summary>
       Public Overloads Property Visible() As Boolean Implements _InteropToolStripControl.Visible
           Get
               Visible = MyBase.Visible
           End Get
           Set(ByVal Value As Boolean)
               ' Set the value of the underlying intrinsic control

               MyBase.Visible = Value

           End Set
       End Property

       ' Need to implement the Enabled properties that are not overriden

       Public Property Enabled() As Boolean Implements _InteropToolStripControl.Enabled
           Get
               Enabled = MyBase.Enabled
           End Get
           Set(ByVal Value As Boolean)
               ' Set the value of the underlying intrinsic control

               MyBase.Enabled = Value

           End Set
       End Property


       ''' <summary>
       ''' Colours cross the interface as Integer OLE colours. They are converted with
       ''' GetOleColorFromColor and GetColorFromOleColor on each get and set, so the stored value is
       ''' always the .NET ForeColor.
       ''' </summary>
       Public Overloads Property ForegroundColor() As Integer Implements _InteropToolStripControl.ForegroundColor
           Get
               ' Delegate getting the property back to the intrinsic control

               ' Get the value from the underlying intrinsic control

               ForegroundColor = GetOleColorFromColor(MyBase.ForeColor)

           End Get
           Set(ByVal Value As Integer)
               ' Set the value of the underlying intrinsic control

               MyBase.ForeColor = GetColorFromOleColor(Value)

           End Set
       End Property


       ''' <summary>
       ''' Uses the same OLE colour conversion as ForegroundColor, but applied to BackColor.
       ''' </summary>
       Public Overloads Property BackgroundColor() As Integer Implements _InteropToolStripControl.BackgroundColor
           Get
               ' Delegate getting the property back to the intrinsic control

               ' Get the value from the underlying intrinsic control

               BackgroundColor = GetOleColorFromColor(MyBase.BackColor)

           End Get
           Set(ByVal Value As Integer)
               ' Set the value of the underlying intrinsic control

               MyBase.BackColor = GetColorFromOleColor(Value)

           End Set
       End Property


       ' Hide unsupported standard .NET Control properties.


       ' Background image not supported
       Public Overrides Property BackgroundImage() As System.Drawing.Image Implements _InteropToolStripControl.BackgroundImage
           Get
               ' The getter always returns Nothing, whatever was assigned before.
               BackgroundImage = Nothing
           End Get
           Set(ByVal Value As System.Drawing.Image)
               ' Assigning Nothing is accepted without a message. Any other image shows a notice,
               ' and the base property is then cleared in both cases.
               If Value IsNot Nothing Then
                   MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
               End If

               MyBase.BackgroundImage = Nothing
           End Set
       End Property


       ' Properties to check enable / disable and handle early binding clients like vb.net

       Property ButtonEnabled(ByVal buttonName As String) As Boolean
           Get
               ' The string indexer returns Nothing for an unknown name, so reading or writing a
               ' name that is not on the strip fails with a NullReferenceException.
               Return ToolStripMain.Items(buttonName).Enabled
           End Get
           Set(ByVal value As Boolean)
               ToolStripMain.Items(buttonName).Enabled = value
           End Set
       End Property

       ' Properties to check if checked and handle early binding clients like vb.net

       Property ButtonChecked(ByVal buttonName As String) As Boolean Implements _InteropToolStripControl.ButtonChecked
           Get
               ' Option Strict Off makes "but" late bound, which lets .Checked be read from an
               ' Object. The exact type test means split and drop-down buttons never match. If no
               ' match is found, the getter falls through and returns the default, False.
               For Each but In ToolStripMain.Items
                   If but.GetType Is GetType(ToolStripButton) AndAlso but.Name = buttonName Then
                       Return but.Checked

                   End If
               Next

           End Get
           Set(ByVal value As Boolean)
               ' Every ToolStripButton with the given name is updated, not just the first one.
               For Each but In ToolStripMain.Items
                   If but.GetType Is GetType(ToolStripButton) AndAlso but.Name = buttonName Then
                       but.Checked = value

                   End If
               Next

           End Set
       End Property

       ' Properties to check visibility and handle early binding clients like vb.net

       Property ButtonVisible(ByVal buttonName As String) As Boolean Implements _InteropToolStripControl.ButtonVisible
           Get
               For Each but In ToolStripMain.Items
                   ' The getter only looks at three exact button types. Separators and other items
                   ' with a matching name are ignored and give False.
                   If (but.GetType Is GetType(ToolStripButton) Or but.GetType Is GetType(ToolStripSplitButton) Or but.GetType Is GetType(ToolStripDropDownButton)) And but.Name = buttonName Then
                       Return but.Visible

                   End If
               Next

           End Get
           Set(ByVal value As Boolean)
               For Each but In ToolStripMain.Items
                   ' Unlike the getter, the setter matches any item type by name, separators
                   ' included.
                   If but.name = buttonName Then
                       but.Visible = value

                   End If
               Next

           End Set
       End Property

       ''' <summary>
       ''' Reads and writes the tooltip of the FileBackups split button directly.
       ''' </summary>
       Public Property BackupTooltip() As String Implements _InteropToolStripControl.BackupTooltip
           Get
               BackupTooltip = FileBackups.ToolTipText
           End Get
           Set(ByVal value As String)
               FileBackups.ToolTipText = value
           End Set
       End Property

       Public Property DisplaySettingsTooltip() As String Implements _InteropToolStripControl.DisplaySettingsTooltip
           Get
               DisplaySettingsTooltip = DisplaySettings.ToolTipText
           End Get
           Set(ByVal value As String)
               DisplaySettings.ToolTipText = value
           End Set
       End Property
       Public Property UpdateTooltip() As String Implements _InteropToolStripControl.UpdateTooltip
           Get
               UpdateTooltip = Update.ToolTipText
           End Get
           Set(ByVal value As String)
               Update.ToolTipText = value
           End Set
       End Property

       ''' <summary>
       ''' Overrides Refresh only so that the interface can expose it; the work is done by the base
       ''' control.
       ''' </summary>
       Public Overrides Sub Refresh() Implements _InteropToolStripControl.Refresh

           MyBase.Refresh()

       End Sub

       Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LostFocus
           HandleFocus(Me)
       End Sub

       ''' <summary>
       ''' The order matters: the designer items must exist before renderers are assigned to
       ''' ToolStripMain and the context menus.
       ''' </summary>
       Public Sub New()
           MyBase.New()
           InitializeComponent()
           OnCreateControl()

           Windows.Forms.Application.EnableVisualStyles()

           ToolStripMain.Renderer = New clsMyToolStripRenderer
           ' This cast requires clsMyToolStripRenderer to derive from
           ' ToolStripProfessionalRenderer, otherwise it throws InvalidCastException. Turning off
           ' rounded edges removes the curved corners of the strip.
           CType(ToolStripMain.Renderer, ToolStripProfessionalRenderer).RoundedEdges = False

           ' Each context menu gets its own renderer instance.
           cmBackups.Renderer = New clsMyContextMenuRenderer
           cmChecks.Renderer = New clsMyContextMenuRenderer
           cmClean.Renderer = New clsMyContextMenuRenderer
           cmDisplay.Renderer = New clsMyContextMenuRenderer
           cmExport.Renderer = New clsMyContextMenuRenderer
           cmFiles.Renderer = New clsMyContextMenuRenderer
           cmImport.Renderer = New clsMyContextMenuRenderer
           cmProfile.Renderer = New clsMyContextMenuRenderer
           cmPunctuation.Renderer = New clsMyContextMenuRenderer

           ' Docking to the top makes the toolbar stretch across the width of its container.
           Me.Dock = DockStyle.Top

           ToolStripMain.Capture = False

       End Sub

       <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
       Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

           'Delegate the focus to the first control in taborder
           If m.Msg = &H7 Then
               ' Raising Enter here lets the host see the whole control gain focus, even though
               ' focus is then handed to a child.
               OnEnter(New EventArgs)
           End If

           'A child window was clicked with the left or right mouse button
           If m.Msg = &H210 Then
               ' Only left or right button presses in a child count. The ContainsFocus check stops
               ' Enter from being raised again while focus is already inside.
               If m.WParam.ToInt32 = &H201 OrElse m.WParam.ToInt32 = &H204 Then
                   If Not ContainsFocus Then
                       OnEnter(New EventArgs)
                   End If
               End If
           End If

           'This window is destroying.
           If (m.Msg = &H2) AndAlso (Not Me.IsDisposed) AndAlso (Not Me.Disposing) Then
               ' The IsDisposed and Disposing checks stop Dispose from running again when window
               ' destruction was itself started by Dispose. GC.Collect then forces a full
               ' collection right after disposal.
               Me.Dispose()
               GC.Collect()
           End If

           ' The base WndProc still runs for every message, including the destroy message handled
           ' above.
           MyBase.WndProc(m)

       End Sub

       Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded

           ' Every child control added is connected to ValidationHandler, so that losing focus
           ' from any child can start container validation.
           WireUpHandlers(e.Control, AddressOf ValidationHandler)

       End Sub

       ''' <summary>
       ''' While focus is still inside the control nothing happens. Otherwise Leave is raised, then
       ''' Validating if CausesValidation is set. A cancel moves focus back to ActiveControl. If the
       ''' cancel comes with no ActiveControl, the Else branch still raises Validated.
       ''' </summary>
       Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As System.EventArgs)

           'Make validation work for container controls

           If ContainsFocus Then
               Exit Sub
           End If

           OnLeave(e)

           If CausesValidation Then
               Dim ValidationArgs As New System.ComponentModel.CancelEventArgs

               OnValidating(ValidationArgs)

               If ValidationArgs.Cancel AndAlso (ActiveControl IsNot Nothing) Then
                   ActiveControl.Focus()
               Else
                   OnValidated(e)
               End If
           End If

       End Sub

       Public Sub AddMenuItem(ByVal menuItemName As String) Implements _InteropToolStripControl.AddMenuItem

           ' The same string is used as both the text and the Name, so RemoveMenuItem can later
           ' find the item by what was added. Duplicates are allowed.
           Dim m As New ToolStripMenuItem(menuItemName)

           cmFiles.Items.Add(m)
           m.Name = menuItemName

       End Sub

       Public Sub RemoveMenuItem(ByVal menuItemName As String) Implements _InteropToolStripControl.RemoveMenuItem

           ' Any exception while removing is swallowed, so a missing or failed removal is silent.
           Try
               ' A copy is walked, so removing an item does not end the loop before later duplicates.
               For Each mi As ToolStripItem In cmFiles.Items.Cast(Of ToolStripItem)().ToArray()

                   If mi.Name = menuItemName Then

                       cmFiles.Items.Remove(mi)

                   End If

               Next
           Catch ex As Exception

           End Try

       End Sub

       Public Sub ClearOpenDropDownItems() Implements _InteropToolStripControl.ClearOpenDropDownItems

           ' This removes every item from cmFiles, including any added through AddMenuItem.
           cmFiles.Items.Clear()

       End Sub

       Public Sub CloseFileOpenDropDown() Implements _InteropToolStripControl.CloseFileOpenDropDown

           cmFiles.Close()

       End Sub

       Public Sub CloseDisplaySettingsDropDown() Implements _InteropToolStripControl.CloseDisplaySettingsDropDown

           cmDisplay.Close()

       End Sub

       Public Sub CloseFileExportDropDown() Implements _InteropToolStripControl.CloseFileExportDropDown

           cmExport.Close()

       End Sub

       Public Sub CloseFileImportDropDown() Implements _InteropToolStripControl.CloseFileImportDropDown

           cmImport.Close()

       End Sub

       Public Sub CloseProfileButtonDropDown() Implements _InteropToolStripControl.CloseProfileButtonDropDown

           cmProfile.Close()

       End Sub

       Public Sub SetBackupStatus(ByVal value As Boolean) Implements _InteropToolStripControl.SetBackupStatus

           ' The image, the menu text and m_backUpsEnabled are always set together, so the menu
           ' offers the opposite of the current state. For example, True shows "Disable Backups".
           If value = True Then
               FileBackups.Image = My.Resources.backuparrow_on_10
               EnableBackups.Text = "Disable Backups"
               m_backUpsEnabled = True
           Else
               FileBackups.Image = My.Resources.backuparrow_off_10
               EnableBackups.Text = "Enable Backups"
               m_backUpsEnabled = False
           End If

       End Sub

       Private Sub ToolStripMain_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStripMain.ItemClicked
           ' Only plain ToolStripButton items report through ButtonClicked with their Name. Split
           ' and drop-down buttons are handled by their own handlers.
           If e.ClickedItem.GetType Is GetType(ToolStripButton) Then
               ' Mouse capture is released before the event, so the strip does not keep capturing
               ' the mouse while the host reacts.
               ToolStripMain.Capture = False
               RaiseEvent ButtonClicked(e.ClickedItem.Name)
           End If
       End Sub
       Private Sub FileOpen_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileOpen.ButtonClick

           RaiseEvent OpenButtonClicked()

       End Sub
       Private Sub FileOpen_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmFiles.ItemClicked

           ' The index is the item's position in cmFiles, counting from 0. It is passed on with
           ' the Name, so the host can tell apart entries that share the same text.
           Dim clickedItem As Integer = cmFiles.Items.IndexOf(e.ClickedItem)
           ToolStripMain.Capture = False
           RaiseEvent OpenDropDownClicked(e.ClickedItem.Name, clickedItem)

       End Sub
       Private Sub FileImport_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileImport.ButtonClick

           ToolStripMain.Capture = False
           RaiseEvent ImportButtonClicked()

       End Sub

       ''' <summary>
       ''' Clicks from the cmImport context menu and from the button's own drop-down raise the same
       ''' event.
       ''' </summary>
       Private Sub FileImport_DropDownItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles cmImport.ItemClicked, FileImport.DropDownItemClicked

           RaiseEvent ImportDropDownClicked(e.ClickedItem.Name)

       End Sub
       Private Sub FileExport_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileExport.ButtonClick

           ToolStripMain.Capture = False
           RaiseEvent ExportButtonClicked()

       End Sub

       Private Sub FileExport_DropDownItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles cmExport.ItemClicked, FileExport.DropDownItemClicked

           RaiseEvent ExportDropDownClicked(e.ClickedItem.Name)

       End Sub
       Private Sub FileBackups_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileBackups.ButtonClick

           ToolStripMain.Capture = False
           RaiseEvent BackupButtonClicked()

       End Sub

       Private Sub FileBackups_DropDownItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles cmBackups.ItemClicked

           RaiseEvent BackupDropDownClicked(e.ClickedItem.Name)

       End Sub


       ''' <summary>
       ''' A split button's main part does not pass the ToolStripButton test in
       ''' ToolStripMain_ItemClicked, so a fixed name is raised here. The host then sees it like any
       ''' other plain button.
       ''' </summary>
       Private Sub ProfileButton_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProfileButton.ButtonClick

           ToolStripMain.Capture = False
           RaiseEvent ButtonClicked("ProfileButton")

       End Sub
       ''' <summary>
       ''' Items from cmProfile and from the ProfileButton drop-down are reported the same way, by
       ''' item Name.
       ''' </summary>
       Private Sub ProfileButton_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmProfile.ItemClicked, ProfileButton.DropDownItemClicked

           RaiseEvent ProfileDropDownClicked(e.ClickedItem.Name)

       End Sub
       Private Sub DisplaySettings_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmDisplay.ItemClicked, DisplaySettings.DropDownItemClicked

           ToolStripMain.Capture = False
           RaiseEvent DisplaySettingsDropDownClicked(e.ClickedItem.Name)

       End Sub

       Private Sub TargetVideoFormatItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
               NTSC720X48043ToolStripMenuItem.Click, _
           PAL720X57643ToolStripMenuItem.Click, _
           ULTECH720X512ToolStripMenuItem.Click, _
           HD1280X720ToolStripMenuItem.Click, _
           HD1920X1080ToolStripMenuItem.Click, _
           KFlat1998X1080ToolStripMenuItem.Click, _
           KScope2048X858ToolStripMenuItem.Click, _
           NTSC720X48064ToolStripMenuItem.Click, _
           PAL720X57654ToolStripMenuItem.Click, _
           KFlat3996X2160ToolStripMenuItem.Click, _
           KScope1714X4096ToolStripMenuItem.Click
           ToolStripMain.Capture = False
           ' The tooltip shows the chosen target format. For example, an item whose Text is "X"
           ' gives "Display settings - X". These items only change the tooltip; no event is
           ' raised.
           DisplaySettings.ToolTipText = "Display settings - " & DirectCast(sender, System.Windows.Forms.ToolStripMenuItem).Text
       End Sub

       Private Sub FileClean_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileClean.ButtonClick
           RaiseEvent FileCleanSettingsClicked()

       End Sub
       Private Sub CleanFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CleanFileToolStripMenuItem.Click
           RaiseEvent FileCleanClicked()
       End Sub

       Private Sub VideoAspectRatio_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles VideoAspectRatio.DropDownItemClicked
           RaiseEvent AspectDropDownClicked(e.ClickedItem.Name)
       End Sub
       Private Sub VideoFormat_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles VideoFormat.DropDownItemClicked

           ToolStripMain.Capture = False
           ' Unlike the other drop-downs, this one passes the item's Text rather than its Name.
           RaiseEvent VideoFormatDropDownClicked(e.ClickedItem.Text)

       End Sub

       Private Sub Update_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Update.Click

           ToolStripMain.Capture = False
           ' The dialog text is the result of GetWebChangesFile followed by a blank line and the
           ' question. UpdateButtonClicked is raised only when the user picks OK; Cancel does
           ' nothing.
           If MsgBox(GetWebChangesFile() & vbCrLf & vbCrLf & "Do you want to update now?", MsgBoxStyle.Information + MsgBoxStyle.OkCancel, "Update Spot") = MsgBoxResult.Ok Then
               RaiseEvent UpdateButtonClicked()
           End If

       End Sub

       Private Sub DisplaySettings_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisplaySettings.ButtonClick

           RaiseEvent DisplaySettingsClicked()

       End Sub

       Private Sub Checks_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Checks.ButtonClick

           ToolStripMain.Capture = False
           RaiseEvent ChecksButtonClicked()

       End Sub

       Private Sub Checks_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmChecks.ItemClicked, Checks.DropDownItemClicked

           ToolStripMain.Capture = False
           ' No item identity is passed, so every item in cmChecks and the Checks drop-down
           ' produces the same notification.
           RaiseEvent ChecksDropDownClicked()

       End Sub

       Private Sub CheckPunctuation_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckPunctuation.ButtonClick

           ToolStripMain.Capture = False
           RaiseEvent PunctuationSettingsClicked()

       End Sub

       Private Sub CheckPunctuation_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmPunctuation.ItemClicked, CheckPunctuation.DropDownItemClicked

           ToolStripMain.Capture = False
           ' Like Checks, this raises one event with no argument for any item in cmPunctuation or
           ' the CheckPunctuation drop-down.
           RaiseEvent CheckPunctuationButtonClicked()

       End Sub

       ' GetDisplayFont displays the font dialog and then transfers the
       ' font information to the variables input as arguments in a ByRef
       ' fashion.

       Public Function GetDisplayFont(ByRef fName As String, ByRef fSize As Single, ByRef fBold As Boolean) As Boolean _
           Implements _InteropToolStripControl.GetDisplayFont

           ' The dialog opens on the current name and size with FontStyle.Regular, so an incoming
           ' fBold of True is not shown. Using disposes both the dialog and the font.
           Using locFD As New FontDialog, locFont As New Font(fName, fSize, FontStyle.Regular)

               locFD.AllowScriptChange = True
               locFD.ShowEffects = False
               locFD.Font = locFont

               ' The ByRef arguments are overwritten only on OK. On Cancel they keep their input
               ' values and the function returns False.
               If locFD.ShowDialog = DialogResult.OK Then
                   fName = locFD.Font.Name
                   fSize = locFD.Font.Size
                   fBold = locFD.Font.Bold
                   Return True
               End If
           End Using

           Return False

       End Function

       Private Sub ToolStripMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStripMain.MouseDown

       End Sub

       Private Sub AddOrRemoveButtonsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddOrRemoveButtonsToolStripMenuItem.Click
           RaiseEvent AddOrRemoveButtonsClicked()
       End Sub


       Public Sub SaveLayout() Implements _InteropToolStripControl.SaveLayout

           Dim items As New System.Collections.Specialized.StringCollection

           ' Any exception from reading the setting, for example when it is Nothing, is swallowed.
           ' The setting is replaced below in every case.
           Try
               If My.Settings.ToolbarItems.ToString = String.Empty Then
                   My.Settings.ToolbarItems.Clear()
               End If

           Catch ex As Exception

           End Try

           ' Names are saved in current strip order, including separators and hidden items.
           ' LoadLayout depends on this order and on these names.
           For i As Integer = 0 To ToolStripMain.Items.Count - 1
               items.Add(ToolStripMain.Items(i).Name)
           Next

           My.Settings.ToolbarItems = items
           My.Settings.Save()

       End Sub

       Public Sub LoadLayout() Implements _InteropToolStripControl.LoadLayout

           ' With no saved layout the designer order is left as it is.
           If My.Settings.ToolbarItems Is Nothing OrElse My.Settings.ToolbarItems.Count = 0 Then Exit Sub
           Dim collKeyedItems As New Generic.Dictionary(Of String, ToolStripItem)

           For Each tb As ToolStripItem In ToolStripMain.Items
               ' Items are keyed by Name, so two items with the same Name would make Add throw.
               collKeyedItems.Add(tb.Name, tb)
           Next

           ' Items whose names are not in the saved list are not added back. They drop off the
           ' strip until DefaultLayout restores them.
           ToolStripMain.Items.Clear()

           For Each str As String In My.Settings.ToolbarItems
               If str = String.Empty Then Continue For
               ' A saved name that no longer matches any item makes the dictionary lookup throw
               ' KeyNotFoundException. Empty entries are skipped just above.
               ToolStripMain.Items.Add(collKeyedItems(str))
           Next

       End Sub

       Public Sub DefaultLayout() Implements _InteropToolStripControl.DefaultLayout
           ToolStripMain.Items.Clear()

           With ToolStripMain.Items
               ' The fixed order defines the default toolbar, with separators between groups.
               .AddRange(New ToolStripItem() {Me.FileNew, Me.FileOpen, Me.FileSave, Me.FileSaveAs, Me.FileSaveAll, Me.FileClean, Me.FileBackups, Me.ToolStripSeparator1, Me.FileImport, Me.FileExport, Me.ToolStripSeparator5, Me.Find, Me.GoToSubtitle, Me.QuickView, Me.Report, Me.ToolStripSeparator4, Me.ProfileButton, Me.ToolStripSeparator6, _
Me.Notebook, Me.Converter, Me.Proof, Me.CheckPunctuation, Me.Checks, Me.ToolStripSeparator2, Me.DisplaySettings, Me.Waveform, Me.ToolStripSeparator13, Me.syncvideotosubs, Me.Update})
               ' The default order is saved right away, so a later LoadLayout restores it.
               SaveLayout()
               For Each itm As ToolStripItem In ToolStripMain.Items
                   ' Every item is made visible again, which undoes any earlier ButtonVisible
                   ' changes. Only the item named "Update" is pushed to the right end.
                   itm.Visible = True
                   If itm.Name = "Update" Then itm.Alignment = ToolStripItemAlignment.Right
               Next
           End With

       End Sub

       Private Sub DefaultLayoutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefaultLayoutToolStripMenuItem.Click
           ' The layout is rebuilt and saved before the host is notified, so handlers already see
           ' the default strip.
           DefaultLayout()
           RaiseEvent DefaultLayoutButtonClicked()
       End Sub

       Private Sub FileClean_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles FileClean.MouseDown

           ' Only a press to the right of the button part, meaning on the drop-down arrow, opens
           ' the menu. For example, with a ButtonBounds.Width of 24, a press at X 30 opens cmClean
           ' and a press at X 10 does not.
           If e.X > FileClean.ButtonBounds.Width Then

               Dim Position As New System.Drawing.Point(FileClean.Bounds.X, FileClean.Bounds.Y)
               ' The item's top-left corner is in ToolStripMain coordinates and is converted to
               ' screen coordinates for Show.
               Dim ScreenPosition As System.Drawing.Point = ToolStripMain.PointToScreen(Position)

               ' The menu opens one pixel above the button's bottom edge, so it slightly overlaps
               ' the button.
               cmClean.Show(ScreenPosition.X, ScreenPosition.Y + FileClean.ButtonBounds.Height - 1)

           End If

       End Sub

       Private Sub FileBackups_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles FileBackups.MouseDown

           ' Uses the same arrow-area test and placement as FileClean_MouseDown, but opens
           ' cmBackups.
           If e.X > FileBackups.ButtonBounds.Width Then

               Dim Position As New System.Drawing.Point(FileBackups.Bounds.X, FileBackups.Bounds.Y)
               Dim ScreenPosition As System.Drawing.Point = ToolStripMain.PointToScreen(Position)

               cmBackups.Show(ScreenPosition.X, ScreenPosition.Y + FileBackups.ButtonBounds.Height - 1)

           End If

       End Sub

       Private Sub FileImport_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles FileImport.MouseDown
           ' Uses the same arrow-area test and placement as FileClean_MouseDown, but opens
           ' cmImport.
           If e.X > FileImport.ButtonBounds.Width Then

               Dim Position As New System.Drawing.Point(FileImport.Bounds.X, FileImport.Bounds.Y)
               Dim ScreenPosition As System.Drawing.Point = ToolStripMain.PointToScreen(Position)

               cmImport.Show(ScreenPosition.X, ScreenPosition.Y + FileImport.ButtonBounds.Height - 1)

           End If
       End Sub

   End Class
