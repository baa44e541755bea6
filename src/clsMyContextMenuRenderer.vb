''' <summary>
''' The renderer of the nine drop-down menus of the strip's split buttons.
''' </summary>
Friend Class clsMyContextMenuRenderer
    Inherits ToolStripProfessionalRenderer
End Class
