'------------------------------------------------------------------------------
' Strongly typed access to the images in Resources.resx (blank placeholders).
'------------------------------------------------------------------------------

Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Backup_Assist.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property application_list() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("application_list"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property backup() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("backup"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property check_mark() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("check_mark"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cross() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cross"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property file_scanner() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("file_scanner"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
