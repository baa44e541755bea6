''' <summary>
''' The COM interface that InteropToolStripControl implements: the members a host that is not
''' .NET calls on the control.
''' </summary>
Public Interface _InteropToolStripControl

    ''' <summary>
    ''' Each property pairs a getter with a setter for the host, except that, per the tests, setting
    ''' BackgroundImage shows a message and leaves the image Nothing.
    ''' </summary>
    Property Visible() As Boolean
    Property Enabled() As Boolean
    ''' <summary>
    ''' ForegroundColor and BackgroundColor exchange colours as integers rather than Color values,
    ''' so a host can pass its own colour numbers.
    ''' </summary>
    Property ForegroundColor() As Integer
    Property BackgroundColor() As Integer
    Property BackgroundImage() As System.Drawing.Image
    ''' <summary>
    ''' ButtonChecked and ButtonVisible look up a strip item by its name; per the tests, a name
    ''' matching no button reads False.
    ''' </summary>
    Property ButtonChecked(ByVal buttonName As String) As Boolean
    Property ButtonVisible(ByVal buttonName As String) As Boolean
    Property BackupTooltip() As String
    Property DisplaySettingsTooltip() As String
    Property UpdateTooltip() As String

    Sub Refresh()
    Sub AddMenuItem(ByVal menuItemName As String)
    Sub RemoveMenuItem(ByVal menuItemName As String)
    Sub ClearOpenDropDownItems()
    Sub CloseFileOpenDropDown()
    Sub CloseDisplaySettingsDropDown()
    Sub CloseFileExportDropDown()
    Sub CloseFileImportDropDown()
    Sub CloseProfileButtonDropDown()
    Sub SetBackupStatus(ByVal value As Boolean)
    Function GetDisplayFont(ByRef fName As String, ByRef fSize As Single, ByRef fBold As Boolean) As Boolean
    Sub SaveLayout()
    Sub LoadLayout()
    Sub DefaultLayout()

End Interface
