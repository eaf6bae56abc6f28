Namespace My.Resources
    Friend Module Resources
        ' Шаблон билборда (4DS), из него берутся xb и xi новых билбордов.
        Friend ReadOnly Property ttr() As Byte()
            Get
                Return CType(New Global.System.Resources.ResourceManager("def2bbrd.Resources", GetType(Resources).Assembly).GetObject("ttr"), Byte())
            End Get
        End Property
    End Module
End Namespace
