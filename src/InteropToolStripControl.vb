' A Windows Forms user control that the ComClass attribute exposes to COM, using the three GUID
' constants declared below as its class, interface and events identifiers. It declares a main tool
' strip with buttons, split buttons and menu items, plus several context menu strips. The fields
' are declared WithEvents, so any method with a matching Handles clause is bound to that control's
' events. Two private Boolean flags, both False until assigned, hold state for the control.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.Microsoft.VisualBasic.ComClass(InteropToolStripControl.ClassId, InteropToolStripControl.InterfaceId, InteropToolStripControl.EventsId)> _
Partial Public Class InteropToolStripControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Designer-style container for components owned by the control; nothing in the code shown
    ''' assigns it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, reassigning this field moves every Handles-bound handler from the old
    ''' ToolStrip to the new one.
    ''' </summary>
    Friend WithEvents ToolStripMain As System.Windows.Forms.ToolStrip
    Friend WithEvents OpenBackupFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ProfileImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProfileExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A split button raises ButtonClick for its main face and opens its drop-down items from the
    ''' arrow.
    ''' </summary>
    Friend WithEvents Checks As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ChooseChecksToRunToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Works the same way as Checks, with a rules item in its drop-down.
    ''' </summary>
    Friend WithEvents CheckPunctuation As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents PunctuationRulesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddOrRemoveButtonsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DefaultLayoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileSaveAll As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' These context menu strips exist apart from ToolStripMain; each is attached to a control only
    ''' where it is assigned, such as through a ContextMenuStrip property.
    ''' </summary>
    Friend WithEvents cmClean As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmBackups As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmImport As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmExport As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmProfile As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmChecks As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmPunctuation As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmDisplay As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CleanFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmFiles As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' Parent menu for the aspect-ratio items below, with aspectNone placed after a separator.
    ''' </summary>
    Friend WithEvents VideoAspectRatio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents aspect43 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents aspect169 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents aspect185 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents aspect239 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents aspectNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents KFlat3996X2160ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KScope1714X4096ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NetflixToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SCCToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Parent menu for the VideoScaling100 through VideoScaling200 percentage items.
    ''' </summary>
    Friend WithEvents VideoScaling As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VideoScaling100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VideoScaling125 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VideoScaling150 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VideoScaling200 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A field named Update shadows the inherited Control.Update method, so inside this class
    ''' Update refers to this button.
    ''' </summary>
    Friend WithEvents Update As System.Windows.Forms.ToolStripButton

#Region "COM GUIDs"
    'This code sets the Com Class's default Interface ID
    Public Const ClassId As String = "7ffba7d5-bb44-4f23-92df-0de53657ba75"

    'This code sets the Com Class's Interface ID
    Public Const InterfaceId As String = "b36e37d9-e9b1-4cb7-9555-389fa1b30d30"

    'This code sets the Com Class's Events ID
    Public Const EventsId As String = "6077914f-5d34-4f50-9b68-2f5e7afc96b2"
#End Region

    ''' <summary>
    ''' A Boolean field defaults to False until it is assigned.
    ''' </summary>
    Private m_backUpsEnabled As Boolean
    ''' <summary>
    ''' Also starts as False, like m_backUpsEnabled.
    ''' </summary>
    Private m_modernIcons As Boolean

End Class
