''' <summary>
''' The renderer of the main strip: the professional renderer, whose rounded edges the control
''' turns off.
''' </summary>
Friend Class clsMyToolStripRenderer
    Inherits ToolStripProfessionalRenderer
End Class
