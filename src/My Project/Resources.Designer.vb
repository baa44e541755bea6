Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The strongly-typed access to the images of My Project\Resources.resx.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("InteropToolStripControl.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property backuparrow_off_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("backuparrow_off_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property backuparrow_on_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("backuparrow_on_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property checks() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("checks"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property checks_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("checks_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property export() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("export"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property export_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("export_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileclean() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileclean"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileclean_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileclean_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property filenew() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("filenew"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property filenew_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("filenew_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileopen() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileopen"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property fileopen_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("fileopen_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property find() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("find"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property find_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("find_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _goto() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("goto"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _goto_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("goto_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Import() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Import"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property import_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("import_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property info() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("info"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property info_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("info_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property letterbox() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("letterbox"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property letterbox_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("letterbox_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property measure() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("measure"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property measure_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("measure_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property notebook() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("notebook"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property notebook_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("notebook_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property punctuation() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("punctuation"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property punctuation_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("punctuation_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property quickview() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("quickview"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property qv_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("qv_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property reportview() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("reportview"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property reportview_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("reportview_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property save() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("save"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property save_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("save_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property saveall() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("saveall"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property saveall_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("saveall_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property saveas() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("saveas"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property saveas_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("saveas_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property spell() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("spell"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property spell_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("spell_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sync() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sync"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sync_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sync_10"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property user32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("user32"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property waveform() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("waveform"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property waveform_10() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("waveform_10"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
