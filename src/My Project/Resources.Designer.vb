Namespace My.Resources

    ''' <summary>
    ''' The images in Resources.resx that the print code reads.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("OEUPDTSLS_IXVOTIA.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property h2oheader_transparent() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("h2oheader_transparent"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property h2obrandwinninglogo() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("h2obrandwinninglogo"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ho2header_dxb_transparent() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ho2header_dxb_transparent"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
