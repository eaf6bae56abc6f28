Module KONVERT
    Public X As Integer          'выбранный объект, индекс в ListBox1 и в DS.Obj
    Public PROGA As String       'заголовок программы
    Public DATA As String        'дата версии

    ' Стандартный меш в билборд: геометрия переходит как есть, xb и xi берутся из шаблона resbbrd.
    Sub DEF_to_BBRD()
        DS.Obj(X).Flag2 = 4
        DS.Obj(X).BBRD.Scopy = DS.Obj(X).DEF.Scopy
        DS.Obj(X).BBRD.Geometry = DS.Obj(X).DEF.Geometry
        DS.Obj(X).BBRD.Geometry_load = DS.Obj(X).DEF.Geometry_load
        DS.Obj(X).BBRD.xb = DS_res.Obj(0).BBRD.xb
        DS.Obj(X).BBRD.xi = DS_res.Obj(0).BBRD.xi
    End Sub

    ' Билборд обратно в стандартный меш.
    Sub BBRD_to_DEF()
        DS.Obj(X).Flag2 = 0
        DS.Obj(X).DEF.Scopy = DS.Obj(X).BBRD.Scopy
        DS.Obj(X).DEF.Geometry = DS.Obj(X).BBRD.Geometry
        DS.Obj(X).DEF.Geometry_load = DS.Obj(X).BBRD.Geometry_load
    End Sub

    ' Записать байты в файл; существующий файл не трогается, если overwrite = False.
    Sub WriteFile(ByVal path As String, ByVal bytes() As Byte, ByVal overwrite As Boolean)
        If IO.File.Exists(path) And overwrite = False Then Exit Sub
        IO.File.WriteAllBytes(path, bytes)
    End Sub
End Module
