' Собирает 4DS в памяти в том порядке полей, который читает ReadFile4DS.
Friend Class Build4DS
    Private ReadOnly ms As New IO.MemoryStream
    Friend ReadOnly W As New IO.BinaryWriter(ms)

    Sub New(ByVal materials As Short)
        W.Write(&H534434) : W.Write(CShort(29)) : W.Write(New Byte(7) {}) : W.Write(materials)
    End Sub

    ' n3 And &H08: отражение, n4 And &H40: альфа, n4 And &H04: анимация.
    Sub Material(ByVal n3 As Byte, ByVal n4 As Byte, ByVal name As String)
        W.Write(CByte(1)) : W.Write(CByte(2)) : W.Write(n3) : W.Write(n4)
        For i = 1 To 10 : W.Write(CSng(i / 4)) : Next
        If (n3 And 8) <> 0 Then W.Write(0.5F) : Str("refl.bmp")
        Str(name)
        If (n4 And &H40) <> 0 Then Str("alpha.bmp")
        If (n4 And 4) <> 0 Then W.Write(CByte(3)) : W.Write(CByte(4)) : W.Write(5) : W.Write(6) : W.Write(7) : W.Write(8)
    End Sub

    ' Флаги и общий блок: Nomer, положение, масштаб, поворот, Metka, имя и подтип.
    Sub Obj(ByVal flag1 As Byte, ByVal flag2 As Byte, ByVal name As String, ByVal subtype As String)
        W.Write(flag1)
        If flag1 = 1 Then W.Write(flag2) : W.Write(CByte(7)) : W.Write(CByte(9))
        W.Write(CShort(0))
        For Each v As Single In {1.0F, 2.0F, 3.0F, 1.23456F, 2.0F, 0.5F, 1.0F, 0.0F, 0.0F, 0.0F}
            W.Write(v)
        Next
        W.Write(CByte(0)) : Str(name) : Str(subtype)
    End Sub

    ' Меш (стандартный или билборд): Scopy и, при Scopy = 0, основная геометрия и bLoad - 1 уровней.
    Sub Mesh(ByVal scopy As Short, ByVal bLoad As Byte)
        W.Write(scopy)
        If scopy <> 0 Then Exit Sub
        W.Write(bLoad)
        For level = 1 To Math.Max(CInt(bLoad), 1)
            W.Write(CSng(level * 10)) : W.Write(CShort(3))
            For v = 0 To 23 : W.Write(CSng(level + v)) : Next
            W.Write(CByte(1)) : W.Write(CShort(1)) : W.Write(CShort(0)) : W.Write(CShort(1)) : W.Write(CShort(2)) : W.Write(CShort(level))
        Next
    End Sub

    ' Файл со всеми видами объектов и материалами с необязательными блоками и без них;
    ' у свечения sectors секторов, у окон светового сектора 0 и 1 точка.
    Shared Function AllKinds(Optional ByVal sectors As Byte = 2) As String
        Dim b As New Build4DS(3)
        b.Material(0, 0, "plain.bmp")
        b.Material(8, 0, "refl.bmp")
        b.Material(0, &H44, "anim.bmp")
        b.W.Write(CShort(7))
        b.Obj(1, 0, "oak01", "far") : b.Mesh(0, 3)
        b.Obj(1, 0, "oak02", "") : b.Mesh(2, 0)
        b.Obj(1, 4, "bush", "") : b.Mesh(0, 2) : b.W.Write(CByte(1)) : b.W.Write(5)
        b.Obj(6, 0, "dum", "")
        For v = 1 To 6 : b.W.Write(CSng(v)) : Next
        b.Obj(1, 6, "sun", "")
        b.W.Write(sectors)
        For sec = 1 To sectors : b.W.Write(sec - 0.5F) : b.W.Write(CShort(sec)) : Next
        b.Obj(1, 8, "mir", "")
        For v = 1 To 30 : b.W.Write(CSng(v)) : Next
        b.Shape()
        b.Obj(5, 0, "sector", "")
        b.W.Write(New Byte() {1, 2, 3, 4, 5, 6, 7, 8})
        b.Shape()
        For v = 1 To 6 : b.W.Write(CSng(v)) : Next
        b.W.Write(CByte(2))
        For okno = 1 To 2
            b.W.Write(CByte(okno - 1)) : b.W.Write(CByte(0)) : b.W.Write(New Byte() {1, 2, 3, 4, 5, 6, 7})
            For v = 1 To 5 : b.W.Write(CSng(v)) : Next
            For v = 1 To (okno - 1) * 3 : b.W.Write(CSng(v)) : Next
        Next
        Return b.Save()
    End Function

    ' Зеркало и световой сектор: 3 вершины по три Single и 1 грань, оба числа перед списками.
    Sub Shape()
        W.Write(3) : W.Write(1)
        For v = 1 To 9 : W.Write(CSng(v)) : Next
        W.Write(CShort(0)) : W.Write(CShort(1)) : W.Write(CShort(2))
    End Sub

    Sub Str(ByVal s As String)
        W.Write(CByte(s.Length)) : W.Write(Text.Encoding.ASCII.GetBytes(s))
    End Sub

    ' specB = 0 в конце, как пишет Write4DS.
    Function Save() As String
        W.Write(CByte(0))
        Dim path = IO.Path.GetTempFileName()
        IO.File.WriteAllBytes(path, ms.ToArray())
        Return path
    End Function
End Class
