'------------------------------------------------------------------------------
' Strongly typed access to the images in Resources.resx.
'------------------------------------------------------------------------------
Namespace My.Resources
    <Global.System.Diagnostics.DebuggerNonUserCode(), Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("GestorFE.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property GlobeDelete48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GlobeDelete48"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GlobeOK48() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("GlobeOK48"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LogoFE() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LogoFE"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Save24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save24"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property data_error() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("data_error"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property data_ok() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("data_ok"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property delete2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("delete2"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ok() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ok"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property refresh24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("refresh24"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
