'------------------------------------------------------------------------------
' My.Resources: the project's own resources (My Project\Resources.resx).
'------------------------------------------------------------------------------
Namespace My.Resources

    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("POUPDTPOR_IXVOTIA.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property h2oheader_transparent() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("h2oheader_transparent"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ho2header_dxb_transparent() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ho2header_dxb_transparent"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
