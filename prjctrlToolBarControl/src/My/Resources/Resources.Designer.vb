Namespace My.Resources

    ''' <summary>
    ''' The toolbar images of Resources.resx (embedded as prjctrlToolBarControl.Resources.resources).
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As System.Resources.ResourceManager
        Private resourceCulture As System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New System.Resources.ResourceManager("prjctrlToolBarControl.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property AddNew() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("AddNew", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property edit() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("edit", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Delete() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Delete", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property CHECKMRK() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CHECKMRK", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Save() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Cancel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Cancel", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Refresh() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Refresh", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Show() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Show", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EXCEL() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("EXCEL", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Close() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Close", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
