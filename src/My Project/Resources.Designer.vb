' Blank placeholder art: every image of the program is the same empty 16x16 picture (Resources\blank.png).
Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("sql_Copy.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property data_copy() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("data_copy"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property forbidden() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("forbidden"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property delete2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("delete2"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property disk_blue() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("disk_blue"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property disk_blue1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("disk_blue1"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property documents_new() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("documents_new"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property document_add() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("document_add"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property document_edit() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("document_edit"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property document_view() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("document_view"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property folder1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("folder1"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property document_new() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("document_new"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mail() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mail"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
