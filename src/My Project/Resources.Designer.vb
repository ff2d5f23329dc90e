'------------------------------------------------------------------------------
' The project's resources, read from My Project\Resources.resx.
'------------------------------------------------------------------------------

Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("MReatSushi.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property mreatsushi() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mreatsushi"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TilesSushi() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("TilesSushi"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
