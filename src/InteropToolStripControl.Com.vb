' Exposes this Windows Forms user control to COM. Two hidden shared methods run during COM
' registration and unregistration and pass the control's type to ComRegistration. The class also
' declares the events that hosts can handle for the toolbar's buttons and drop-downs.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Partial Public Class InteropToolStripControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The ComRegisterFunction attribute makes registration tooling call this method with the
    ''' registered type, and EditorBrowsable hides it from IntelliSense.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    <ComRegisterFunction()> _
    Private Shared Sub Register(ByVal t As Type)
        ComRegistration.RegisterControl(t)
    End Sub

    ''' <summary>
    ''' Called when the type is unregistered, this method hands the same type to
    ''' ComRegistration.UnregisterControl, the counterpart of Register.
    ''' </summary>
    <ComUnregisterFunction()> _
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub

    Public Event Click As ClickEventHandler
    Public Event DblClick As DblClickEventHandler
    ''' <summary>
    ''' Each event below has its own named delegate type, so renaming or removing one changes the
    ''' members that subscribers bind to.
    ''' </summary>
    Public Event ButtonClicked As ButtonClickedEventHandler
    Public Event OpenButtonClicked As OpenButtonClickedEventHandler
    Public Event OpenDropDownClicked As OpenDropDownClickedEventHandler
    Public Event FileCleanClicked As FileCleanClickedEventHandler
    Public Event FileCleanSettingsClicked As FileCleanSettingsClickedEventHandler
    Public Event BackupButtonClicked As BackupButtonClickedEventHandler
    Public Event BackupDropDownClicked As BackupDropDownClickedEventHandler
    Public Event ExportButtonClicked As ExportButtonClickedEventHandler
    Public Event ExportDropDownClicked As ExportDropDownClickedEventHandler
    Public Event ImportButtonClicked As ImportButtonClickedEventHandler
    Public Event ImportDropDownClicked As ImportDropDownClickedEventHandler
    Public Event AspectButtonClicked As AspectButtonClickedEventHandler
    Public Event AspectDropDownClicked As AspectDropDownClickedEventHandler
    Public Event ProfileDropDownClicked As ProfileDropDownClickedEventHandler
    Public Event DisplaySettingsClicked As DisplaySettingsClickedEventHandler
    Public Event DisplaySettingsDropDownClicked As DisplaySettingsDropDownClickedEventHandler
    Public Event TargetVideoFormatDropDownClicked As TargetVideoFormatDropDownClickedEventHandler
    Public Event VideoFormatDropDownClicked As VideoFormatDropDownClickedEventHandler
    Public Event ChecksButtonClicked As ChecksButtonClickedEventHandler
    Public Event CheckPunctuationButtonClicked As CheckPunctuationButtonClickedEventHandler
    Public Event ChecksDropDownClicked As ChecksDropDownClickedEventHandler

End Class
