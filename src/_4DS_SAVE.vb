''' <summary>
''' Writes an in-memory _4DS_READER.FileData4DS structure to a binary file field by field, using
''' BinaryWriter's little-endian encoding for each field's declared type. Write4DS walks the data in
''' file order: a header, the material list, the object list, then a closing specB field. Every
''' count is written just before the items it counts, and flags written earlier decide which blocks
''' follow. Names go out through NameBytes, which reuses the module-level buff array, so each result
''' is written before the next call. The public TEST, zap_Textura and KONVERT.X let a caller replace
''' the face-group Textura values of one BBRD object during a save, and TEST keeps its value from
''' one call to the next.
''' </summary>
Module _4DS_SAVE
    ''' <summary>
    ''' Scratch array reused by every NameBytes call; it holds only the most recent name.
    ''' </summary>
    Private buff() As Byte

    ''' <summary>
    ''' Returns the string's bytes in the system default code page, with no length prefix. The
    ''' length is written separately, as Dl_Im or Dl_Im_2. The result is the shared module buffer,
    ''' so it must be written out before the next call to NameBytes.
    ''' </summary>
    Private Function NameBytes(ByVal text As String) As Byte()
        ' Encoding.GetBytes throws ArgumentNullException for Nothing, so every name passed here
        ' must be set, even when it is empty.
        buff = System.Text.Encoding.Default.GetBytes(text)
        ' Resizes the array to exactly text.Length bytes, so a character that encodes to several
        ' bytes pushes the tail past that size and the tail is cut off. For "abc" the bound is 2,
        ' which keeps 3 bytes. For an empty string the bound is -1, which gives an empty array, so
        ' nothing is written.
        ReDim Preserve buff(text.Length - 1)
        Return buff
    End Function

    ''' <summary>
    ''' Controls the Textura substitution for the BBRD object whose index equals KONVERT.X. A value
    ''' of 1 or more makes every face group of its first geometry level take zap_Textura and sets
    ''' TEST to 1. A value of exactly 1 then makes the first face group of its extra levels take it
    ''' too and resets TEST to 0. Whatever value is left here carries into the next Write4DS call.
    ''' </summary>
    Public TEST As Byte = 0
    ''' <summary>
    ''' Value written in place of a face group's own Textura while the TEST substitution is active;
    ''' as a Short it always takes two bytes.
    ''' </summary>
    Public zap_Textura As Short
    ''' <summary>
    ''' Returns False without touching the disk when the path exists and overwrite is False;
    ''' otherwise it returns True once the whole structure is written. Exceptions from the stream,
    ''' or from indexing past an array shorter than its count, are not caught. They reach the caller
    ''' after the Finally block has disposed the stream, and they leave a partly written file.
    ''' </summary>
    Function Write4DS(ByVal path As String, ByVal File As _4DS_READER.FileData4DS, ByVal overwrite As Boolean) As Boolean

        ' Only an existing file with overwrite False stops the save; a missing file is created
        ' whatever overwrite says.
        If IO.File.Exists(path) And overwrite = False Then Return False

        ' FileMode.Create truncates an existing file to zero length here, so the old contents are
        ' gone from this point on, even if writing later fails.
        Dim writer As IO.FileStream = New IO.FileStream(path, IO.FileMode.Create, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)

        Try

            Dim BW As IO.BinaryWriter = New IO.BinaryWriter(writer)


            ' Header: flag, Metka, b8 and then the material count Kolv, in this order.
            BW.Write(File.flag)

            BW.Write(File.Metka)
            BW.Write(File.b8)
            BW.Write(File.Kolv)

            ' One record per material, for indices 0 to Kolv-1. With Kolv = 0 the loop is skipped
            ' and obKolv follows the header directly.
            For i = 0 To File.Kolv - 1

                BW.Write(File.Textura(i).Nastroy1)
                BW.Write(File.Textura(i).Nastroy2)
                BW.Write(File.Textura(i).Nastroy3)
                BW.Write(File.Textura(i).Nastroy4)

                BW.Write(File.Textura(i).xF1)
                BW.Write(File.Textura(i).xF2)
                BW.Write(File.Textura(i).xF3)

                BW.Write(File.Textura(i).intR)
                BW.Write(File.Textura(i).intG)
                BW.Write(File.Textura(i).intB)

                BW.Write(File.Textura(i).xF4)
                BW.Write(File.Textura(i).xF5)
                BW.Write(File.Textura(i).xF6)
                BW.Write(File.Textura(i).Prozr)

                ' The optional Otraz block (Plot, its length and its name) sits between Prozr and
                ' the main name. It is written only when bit returns 1 for (i, 2, 4). bit receives
                ' the material index and two constants; File itself is not passed.
                If _4DS_READER.bit(i, 2, 4) = 1 Then
                    BW.Write(File.Textura(i).Otraz.Plot)
                    BW.Write(File.Textura(i).Otraz.Dl_Im)
                    ' Writes Imya.Length bytes whatever value Otraz.Dl_Im holds, so the length
                    ' field describes the bytes that follow only when the two agree; the same
                    ' holds for every name below.
                    BW.Write(NameBytes(File.Textura(i).Otraz.Imya))
                End If

                ' Every material carries this main name, with its length field before the bytes.
                BW.Write(File.Textura(i).Dl_Im)
                BW.Write(NameBytes(File.Textura(i).Imya))

                ' Optional alf name block, placed after the main name and written when bit returns
                ' 1 for (i, 3, 1).
                If _4DS_READER.bit(i, 3, 1) = 1 Then

                    BW.Write(File.Textura(i).alf.Dl_Im)
                    BW.Write(NameBytes(File.Textura(i).alf.Imya))
                End If
                ' Optional anim block for bit (i, 3, 5), and the last part of the material record.
                ' anim.kolv is written as a plain value and does not repeat any data after it.
                If _4DS_READER.bit(i, 3, 5) = 1 Then

                    BW.Write(File.Textura(i).anim.kolv)

                    BW.Write(File.Textura(i).anim.xz)

                    BW.Write(File.Textura(i).anim.intxz1)
                    BW.Write(File.Textura(i).anim.intxz2)
                    BW.Write(File.Textura(i).anim.intxz3)
                    BW.Write(File.Textura(i).anim.intxz4)
                End If

            Next

            ' Object count, then one record per object. Its first field, Flag1, selects the
            ' layout: 1 for the kinds chosen by Flag2, 6 for the DUM record and 5 for the LIGHT
            ' record.
            BW.Write(File.obKolv)

            For j = 0 To File.obKolv - 1


                BW.Write(File.Obj(j).Flag1)


                ' Flag1 = 1 adds Flag2, and the branches below add Flag3 and Flag4 before the
                ' shared transform. Records with Flag1 = 6 or 5 start directly at Gb.Nomer, with
                ' no Flag2, Flag3 or Flag4.
                If File.Obj(j).Flag1 = 1 Then

                    BW.Write(File.Obj(j).Flag2)

                    ' Flag2 = 0 is the DEF layout: vertex lists and three-index faces.
                    If File.Obj(j).Flag2 = 0 Then

                        BW.Write(File.Obj(j).Flag3)
                        BW.Write(File.Obj(j).Flag4)

                        ' Shared header repeated in every object branch: Gb.Nomer, position X/Y/Z,
                        ' scale X/Y/Z, the four r components in W, X, Y, Z order, Metka, the first
                        ' name, then the second name's length.
                        BW.Write(File.Obj(j).Gb.Nomer)

                        BW.Write(File.Obj(j).Gb.X)
                        BW.Write(File.Obj(j).Gb.Y)
                        BW.Write(File.Obj(j).Gb.Z)

                        BW.Write(File.Obj(j).Gb.scaleX)
                        BW.Write(File.Obj(j).Gb.scaleY)
                        BW.Write(File.Obj(j).Gb.scaleZ)

                        BW.Write(File.Obj(j).Gb.rW)
                        BW.Write(File.Obj(j).Gb.rX)
                        BW.Write(File.Obj(j).Gb.rY)
                        BW.Write(File.Obj(j).Gb.rZ)

                        BW.Write(File.Obj(j).Metka)

                        BW.Write(File.Obj(j).Dl_Im)
                        BW.Write(NameBytes(File.Obj(j).Imya))


                        BW.Write(File.Obj(j).Dl_Im_2)
                        ' When Dl_Im_2 is 0, only the zero length is written and NameBytes is not
                        ' called, so Imya2 may be Nothing there; a positive length writes
                        ' Imya2.Length bytes.
                        If File.Obj(j).Dl_Im_2 > 0 Then BW.Write(NameBytes(File.Obj(j).Imya2))

                        ' Any Scopy other than 0 ends the DEF record here, with no geometry after
                        ' it.
                        BW.Write(File.Obj(j).DEF.Scopy)

                        If File.Obj(j).DEF.Scopy = 0 Then

                            ' First geometry level: bLoad, sLoad and the vertex count. bLoad also
                            ' gives the total number of levels in the record, this one included.
                            BW.Write(File.Obj(j).DEF.Geometry.bLoad)
                            BW.Write(File.Obj(j).DEF.Geometry.sLoad)
                            BW.Write(File.Obj(j).DEF.Geometry.KolvVertex)


                            ' Each vertex is eight values: X, Y, Z, then F1 to F5.
                            For k = 0 To File.Obj(j).DEF.Geometry.KolvVertex - 1

                                BW.Write(File.Obj(j).DEF.Geometry.Vertex(k).X)
                                BW.Write(File.Obj(j).DEF.Geometry.Vertex(k).Y)
                                BW.Write(File.Obj(j).DEF.Geometry.Vertex(k).Z)
                                BW.Write(File.Obj(j).DEF.Geometry.Vertex(k).F1)
                                BW.Write(File.Obj(j).DEF.Geometry.Vertex(k).F2)
                                BW.Write(File.Obj(j).DEF.Geometry.Vertex(k).F3)
                                BW.Write(File.Obj(j).DEF.Geometry.Vertex(k).F4)
                                BW.Write(File.Obj(j).DEF.Geometry.Vertex(k).F5)

                            Next

                            ' Face groups: each holds a face count, that many v1/v2/v3 triples,
                            ' and then the group's Textura, which follows its faces rather than
                            ' coming before them.
                            BW.Write(File.Obj(j).DEF.Geometry.KolvGFace)


                            For m = 0 To File.Obj(j).DEF.Geometry.KolvGFace - 1

                                BW.Write(File.Obj(j).DEF.Geometry.gFace(m).Kolv_face_v_grup)

                                For x As Integer = 0 To File.Obj(j).DEF.Geometry.gFace(m).Kolv_face_v_grup - 1

                                    BW.Write(File.Obj(j).DEF.Geometry.gFace(m).Face(x).v1)
                                    BW.Write(File.Obj(j).DEF.Geometry.gFace(m).Face(x).v2)
                                    BW.Write(File.Obj(j).DEF.Geometry.gFace(m).Face(x).v3)

                                Next

                                BW.Write(File.Obj(j).DEF.Geometry.gFace(m).Textura)

                            Next

                            ' A bLoad of 0 or 1 means only the first level is written. Example:
                            ' bLoad = 3 writes Geometry plus Geometry_load(0) and
                            ' Geometry_load(1). The guard also keeps the Byte loop below from
                            ' getting an end bound of -1 or -2.
                            If File.Obj(j).DEF.Geometry.bLoad > 1 Then

                                For ii As Byte = 0 To File.Obj(j).DEF.Geometry.bLoad - 2

                                    ' Extra levels repeat the first level's layout but start at
                                    ' sLoad; they carry no bLoad of their own.
                                    BW.Write(File.Obj(j).DEF.Geometry_load(ii).sLoad)
                                    BW.Write(File.Obj(j).DEF.Geometry_load(ii).KolvVertex)


                                    For k = 0 To File.Obj(j).DEF.Geometry_load(ii).KolvVertex - 1

                                        BW.Write(File.Obj(j).DEF.Geometry_load(ii).Vertex(k).X)
                                        BW.Write(File.Obj(j).DEF.Geometry_load(ii).Vertex(k).Y)
                                        BW.Write(File.Obj(j).DEF.Geometry_load(ii).Vertex(k).Z)
                                        BW.Write(File.Obj(j).DEF.Geometry_load(ii).Vertex(k).F1)
                                        BW.Write(File.Obj(j).DEF.Geometry_load(ii).Vertex(k).F2)
                                        BW.Write(File.Obj(j).DEF.Geometry_load(ii).Vertex(k).F3)
                                        BW.Write(File.Obj(j).DEF.Geometry_load(ii).Vertex(k).F4)
                                        BW.Write(File.Obj(j).DEF.Geometry_load(ii).Vertex(k).F5)

                                    Next

                                    BW.Write(File.Obj(j).DEF.Geometry_load(ii).KolvGFace)


                                    For m = 0 To File.Obj(j).DEF.Geometry_load(ii).KolvGFace - 1

                                        BW.Write(File.Obj(j).DEF.Geometry_load(ii).gFace(m).Kolv_face_v_grup)

                                        For x As Integer = 0 To File.Obj(j).DEF.Geometry_load(ii).gFace(m).Kolv_face_v_grup - 1

                                            BW.Write(File.Obj(j).DEF.Geometry_load(ii).gFace(m).Face(x).v1)
                                            BW.Write(File.Obj(j).DEF.Geometry_load(ii).gFace(m).Face(x).v2)
                                            BW.Write(File.Obj(j).DEF.Geometry_load(ii).gFace(m).Face(x).v3)

                                        Next

                                        BW.Write(File.Obj(j).DEF.Geometry_load(ii).gFace(m).Textura)

                                    Next

                                Next

                            End If

                        End If

                    ElseIf File.Obj(j).Flag2 = 6 Then


                        ' Flag2 = 6 shares the object header and then carries only the GLOW sector
                        ' list.
                        BW.Write(File.Obj(j).Flag3)
                        BW.Write(File.Obj(j).Flag4)

                        BW.Write(File.Obj(j).Gb.Nomer)

                        BW.Write(File.Obj(j).Gb.X)
                        BW.Write(File.Obj(j).Gb.Y)
                        BW.Write(File.Obj(j).Gb.Z)

                        BW.Write(File.Obj(j).Gb.scaleX)
                        BW.Write(File.Obj(j).Gb.scaleY)
                        BW.Write(File.Obj(j).Gb.scaleZ)

                        BW.Write(File.Obj(j).Gb.rW)
                        BW.Write(File.Obj(j).Gb.rX)
                        BW.Write(File.Obj(j).Gb.rY)
                        BW.Write(File.Obj(j).Gb.rZ)

                        BW.Write(File.Obj(j).Metka)
                        BW.Write(File.Obj(j).Dl_Im)
                        BW.Write(NameBytes(File.Obj(j).Imya))

                        BW.Write(File.Obj(j).Dl_Im_2)

                        If File.Obj(j).Dl_Im_2 > 0 Then BW.Write(NameBytes(File.Obj(j).Imya2))


                        ' kolv_sec, then a rasstoyanie and nomer_textur pair for each sector; zero
                        ' sectors leaves just the count.
                        BW.Write(File.Obj(j).GLOW.kolv_sec)

                        For i As Integer = 0 To File.Obj(j).GLOW.kolv_sec - 1
                            BW.Write(File.Obj(j).GLOW.sector(i).rasstoyanie)
                            BW.Write(File.Obj(j).GLOW.sector(i).nomer_textur)
                        Next


                    ElseIf File.Obj(j).Flag2 = 4 Then


                        ' Flag2 = 4 is the BBRD layout. It matches the DEF layout except for the
                        ' Textura substitution and the xb/xi pair after the last level.
                        BW.Write(File.Obj(j).Flag3)
                        BW.Write(File.Obj(j).Flag4)

                        BW.Write(File.Obj(j).Gb.Nomer)

                        BW.Write(File.Obj(j).Gb.X)
                        BW.Write(File.Obj(j).Gb.Y)
                        BW.Write(File.Obj(j).Gb.Z)

                        BW.Write(File.Obj(j).Gb.scaleX)
                        BW.Write(File.Obj(j).Gb.scaleY)
                        BW.Write(File.Obj(j).Gb.scaleZ)

                        BW.Write(File.Obj(j).Gb.rW)
                        BW.Write(File.Obj(j).Gb.rX)
                        BW.Write(File.Obj(j).Gb.rY)
                        BW.Write(File.Obj(j).Gb.rZ)

                        BW.Write(File.Obj(j).Metka)

                        BW.Write(File.Obj(j).Dl_Im)
                        BW.Write(NameBytes(File.Obj(j).Imya))

                        BW.Write(File.Obj(j).Dl_Im_2)
                        If File.Obj(j).Dl_Im_2 > 0 Then BW.Write(NameBytes(File.Obj(j).Imya2))

                        ' A Scopy other than 0 ends the record here, with nothing after it, not
                        ' even xb and xi.
                        BW.Write(File.Obj(j).BBRD.Scopy)
                        If File.Obj(j).BBRD.Scopy = 0 Then

                            BW.Write(File.Obj(j).BBRD.Geometry.bLoad)
                            BW.Write(File.Obj(j).BBRD.Geometry.sLoad)
                            BW.Write(File.Obj(j).BBRD.Geometry.KolvVertex)


                            For k = 0 To File.Obj(j).BBRD.Geometry.KolvVertex - 1

                                BW.Write(File.Obj(j).BBRD.Geometry.Vertex(k).X)
                                BW.Write(File.Obj(j).BBRD.Geometry.Vertex(k).Y)
                                BW.Write(File.Obj(j).BBRD.Geometry.Vertex(k).Z)
                                BW.Write(File.Obj(j).BBRD.Geometry.Vertex(k).F1)
                                BW.Write(File.Obj(j).BBRD.Geometry.Vertex(k).F2)
                                BW.Write(File.Obj(j).BBRD.Geometry.Vertex(k).F3)
                                BW.Write(File.Obj(j).BBRD.Geometry.Vertex(k).F4)
                                BW.Write(File.Obj(j).BBRD.Geometry.Vertex(k).F5)

                            Next

                            BW.Write(File.Obj(j).BBRD.Geometry.KolvGFace)


                            For m = 0 To File.Obj(j).BBRD.Geometry.KolvGFace - 1

                                BW.Write(File.Obj(j).BBRD.Geometry.gFace(m).Kolv_face_v_grup)

                                For x As Integer = 0 To File.Obj(j).BBRD.Geometry.gFace(m).Kolv_face_v_grup - 1

                                    BW.Write(File.Obj(j).BBRD.Geometry.gFace(m).Face(x).v1)
                                    BW.Write(File.Obj(j).BBRD.Geometry.gFace(m).Face(x).v2)
                                    BW.Write(File.Obj(j).BBRD.Geometry.gFace(m).Face(x).v3)

                                Next
                                ' Trace with TEST = 2 and j = KONVERT.X: every face group in this
                                ' first level writes zap_Textura and TEST becomes 1, so the
                                ' extra-level test below fires once. For other objects, or when
                                ' TEST = 0, the stored Textura is written.
                                If j = KONVERT.X And TEST >= 1 Then
                                    BW.Write(zap_Textura)
                                    TEST = 1
                                Else
                                    BW.Write(File.Obj(j).BBRD.Geometry.gFace(m).Textura)
                                End If

                            Next

                            If File.Obj(j).BBRD.Geometry.bLoad > 1 Then

                                For ii As Byte = 0 To File.Obj(j).BBRD.Geometry.bLoad - 2

                                    BW.Write(File.Obj(j).BBRD.Geometry_load(ii).sLoad)
                                    BW.Write(File.Obj(j).BBRD.Geometry_load(ii).KolvVertex)


                                    For k = 0 To File.Obj(j).BBRD.Geometry_load(ii).KolvVertex - 1

                                        BW.Write(File.Obj(j).BBRD.Geometry_load(ii).Vertex(k).X)
                                        BW.Write(File.Obj(j).BBRD.Geometry_load(ii).Vertex(k).Y)
                                        BW.Write(File.Obj(j).BBRD.Geometry_load(ii).Vertex(k).Z)
                                        BW.Write(File.Obj(j).BBRD.Geometry_load(ii).Vertex(k).F1)
                                        BW.Write(File.Obj(j).BBRD.Geometry_load(ii).Vertex(k).F2)
                                        BW.Write(File.Obj(j).BBRD.Geometry_load(ii).Vertex(k).F3)
                                        BW.Write(File.Obj(j).BBRD.Geometry_load(ii).Vertex(k).F4)
                                        BW.Write(File.Obj(j).BBRD.Geometry_load(ii).Vertex(k).F5)

                                    Next

                                    BW.Write(File.Obj(j).BBRD.Geometry_load(ii).KolvGFace)


                                    For m = 0 To File.Obj(j).BBRD.Geometry_load(ii).KolvGFace - 1

                                        BW.Write(File.Obj(j).BBRD.Geometry_load(ii).gFace(m).Kolv_face_v_grup)

                                        For x As Integer = 0 To File.Obj(j).BBRD.Geometry_load(ii).gFace(m).Kolv_face_v_grup - 1

                                            BW.Write(File.Obj(j).BBRD.Geometry_load(ii).gFace(m).Face(x).v1)
                                            BW.Write(File.Obj(j).BBRD.Geometry_load(ii).gFace(m).Face(x).v2)
                                            BW.Write(File.Obj(j).BBRD.Geometry_load(ii).gFace(m).Face(x).v3)

                                        Next
                                        ' Fires for the first face group of the extra levels once
                                        ' TEST is 1; TEST = 0 then makes the remaining groups
                                        ' write their own Textura. If the object has no extra
                                        ' levels, TEST is still 1 after the call. If the first
                                        ' level had no face groups and TEST started above 1, no
                                        ' extra-level group is replaced.
                                        If j = KONVERT.X And TEST = 1 Then
                                            BW.Write(zap_Textura)
                                            TEST = 0
                                        Else
                                            BW.Write(File.Obj(j).BBRD.Geometry_load(ii).gFace(m).Textura)
                                        End If

                                    Next


                                Next

                            End If
                            ' xb and xi close the BBRD record only when Scopy is 0; they follow
                            ' whichever level was written last.
                            BW.Write(File.Obj(j).BBRD.xb)
                            BW.Write(File.Obj(j).BBRD.xi)

                        End If

                    ElseIf File.Obj(j).Flag2 = 8 Then

                        ' Flag2 = 8 is the ZERK layout, which follows the shared header.
                        BW.Write(File.Obj(j).Flag3)
                        BW.Write(File.Obj(j).Flag4)

                        BW.Write(File.Obj(j).Gb.Nomer)

                        BW.Write(File.Obj(j).Gb.X)
                        BW.Write(File.Obj(j).Gb.Y)
                        BW.Write(File.Obj(j).Gb.Z)

                        BW.Write(File.Obj(j).Gb.scaleX)
                        BW.Write(File.Obj(j).Gb.scaleY)
                        BW.Write(File.Obj(j).Gb.scaleZ)

                        BW.Write(File.Obj(j).Gb.rW)
                        BW.Write(File.Obj(j).Gb.rX)
                        BW.Write(File.Obj(j).Gb.rY)
                        BW.Write(File.Obj(j).Gb.rZ)

                        BW.Write(File.Obj(j).Metka)

                        BW.Write(File.Obj(j).Dl_Im)
                        BW.Write(NameBytes(File.Obj(j).Imya))

                        BW.Write(File.Obj(j).Dl_Im_2)
                        If File.Obj(j).Dl_Im_2 > 0 Then BW.Write(NameBytes(File.Obj(j).Imya2))


                        ' Always exactly 30 nastr entries (indices 0 to 29) with no count in
                        ' front, so the array must hold at least 30.
                        For xx As Byte = 0 To 29
                            BW.Write(File.Obj(j).ZERK.nastr(xx))
                        Next

                        ' Both counts come before both lists: all vertices (X, Y, Z) first, then
                        ' all faces (v1, v2, v3).
                        BW.Write(File.Obj(j).ZERK.kolv_versh)
                        BW.Write(File.Obj(j).ZERK.kolv_face)

                        For i = 0 To File.Obj(j).ZERK.kolv_versh - 1
                            BW.Write(File.Obj(j).ZERK.vershini(i).X)
                            BW.Write(File.Obj(j).ZERK.vershini(i).Y)
                            BW.Write(File.Obj(j).ZERK.vershini(i).Z)
                        Next

                        For i = 0 To File.Obj(j).ZERK.kolv_face - 1
                            BW.Write(File.Obj(j).ZERK.faces(i).v1)
                            BW.Write(File.Obj(j).ZERK.faces(i).v2)
                            BW.Write(File.Obj(j).ZERK.faces(i).v3)
                        Next

                    Else
                        ' Any other Flag2 shows a message box and writes nothing more for this
                        ' object, so its record holds only Flag1 and Flag2, and the loop moves on.
                        MsgBox("Ошибка 1")
                    End If

                ElseIf File.Obj(j).Flag1 = 6 Then

                    ' DUM record: the shared header without Flag2 to Flag4, then the min triple
                    ' followed by the max triple.
                    BW.Write(File.Obj(j).Gb.Nomer)

                    BW.Write(File.Obj(j).Gb.X)
                    BW.Write(File.Obj(j).Gb.Y)
                    BW.Write(File.Obj(j).Gb.Z)

                    BW.Write(File.Obj(j).Gb.scaleX)
                    BW.Write(File.Obj(j).Gb.scaleY)
                    BW.Write(File.Obj(j).Gb.scaleZ)

                    BW.Write(File.Obj(j).Gb.rW)
                    BW.Write(File.Obj(j).Gb.rX)
                    BW.Write(File.Obj(j).Gb.rY)
                    BW.Write(File.Obj(j).Gb.rZ)

                    BW.Write(File.Obj(j).Metka)

                    BW.Write(File.Obj(j).Dl_Im)
                    BW.Write(NameBytes(File.Obj(j).Imya))

                    BW.Write(File.Obj(j).Dl_Im_2)
                    If File.Obj(j).Dl_Im_2 > 0 Then BW.Write(NameBytes(File.Obj(j).Imya2))

                    BW.Write(File.Obj(j).DUM.minX)
                    BW.Write(File.Obj(j).DUM.minY)
                    BW.Write(File.Obj(j).DUM.minZ)

                    BW.Write(File.Obj(j).DUM.maxX)
                    BW.Write(File.Obj(j).DUM.maxY)
                    BW.Write(File.Obj(j).DUM.maxZ)

                ElseIf File.Obj(j).Flag1 = 5 Then

                    ' LIGHT record, whose header also lacks Flag2 to Flag4.
                    BW.Write(File.Obj(j).Gb.Nomer)

                    BW.Write(File.Obj(j).Gb.X)
                    BW.Write(File.Obj(j).Gb.Y)
                    BW.Write(File.Obj(j).Gb.Z)

                    BW.Write(File.Obj(j).Gb.scaleX)
                    BW.Write(File.Obj(j).Gb.scaleY)
                    BW.Write(File.Obj(j).Gb.scaleZ)

                    BW.Write(File.Obj(j).Gb.rW)
                    BW.Write(File.Obj(j).Gb.rX)
                    BW.Write(File.Obj(j).Gb.rY)
                    BW.Write(File.Obj(j).Gb.rZ)

                    BW.Write(File.Obj(j).Metka)

                    BW.Write(File.Obj(j).Dl_Im)
                    BW.Write(NameBytes(File.Obj(j).Imya))

                    BW.Write(File.Obj(j).Dl_Im_2)
                    If File.Obj(j).Dl_Im_2 > 0 Then BW.Write(NameBytes(File.Obj(j).Imya2))

                    ' Exactly eight b8 entries with no count in front, then both counts before the
                    ' vertex and face lists, as in the ZERK layout.
                    For xx As Byte = 0 To 7
                        BW.Write(File.Obj(j).LIGHT.b8(xx))
                    Next

                    BW.Write(File.Obj(j).LIGHT.kolv_versh)
                    BW.Write(File.Obj(j).LIGHT.kolv_face)


                    For i = 0 To File.Obj(j).LIGHT.kolv_versh - 1
                        BW.Write(File.Obj(j).LIGHT.vershini(i).X)
                        BW.Write(File.Obj(j).LIGHT.vershini(i).Y)
                        BW.Write(File.Obj(j).LIGHT.vershini(i).Z)
                    Next


                    For i = 0 To File.Obj(j).LIGHT.kolv_face - 1
                        BW.Write(File.Obj(j).LIGHT.faces(i).v1)
                        BW.Write(File.Obj(j).LIGHT.faces(i).v2)
                        BW.Write(File.Obj(j).LIGHT.faces(i).v3)
                    Next


                    ' The min triple and max triple follow the face list, then kolv_okon.
                    BW.Write(File.Obj(j).LIGHT.minX)
                    BW.Write(File.Obj(j).LIGHT.minY)
                    BW.Write(File.Obj(j).LIGHT.minZ)


                    BW.Write(File.Obj(j).LIGHT.maxX)
                    BW.Write(File.Obj(j).LIGHT.maxY)
                    BW.Write(File.Obj(j).LIGHT.maxZ)

                    BW.Write(File.Obj(j).LIGHT.kolv_okon)

                    ' With i As Byte, a count of 0 would make the end bound -1, which cannot
                    ' convert to Byte; the guard skips the window loop instead.
                    If File.Obj(j).LIGHT.kolv_okon > 0 Then

                        For i As Byte = 0 To File.Obj(j).LIGHT.kolv_okon - 1

                            ' Each okna entry writes kolv_tochek first, but its krainie_tochki
                            ' points come last, after xz1, the seven b7 entries, rW to rZ and F.
                            BW.Write(File.Obj(j).LIGHT.okna(i).kolv_tochek)
                            BW.Write(File.Obj(j).LIGHT.okna(i).xz1)

                            For xx As Byte = 0 To 6
                                BW.Write(File.Obj(j).LIGHT.okna(i).b7(xx))
                            Next

                            BW.Write(File.Obj(j).LIGHT.okna(i).rW)
                            BW.Write(File.Obj(j).LIGHT.okna(i).rX)
                            BW.Write(File.Obj(j).LIGHT.okna(i).rY)
                            BW.Write(File.Obj(j).LIGHT.okna(i).rZ)
                            BW.Write(File.Obj(j).LIGHT.okna(i).F)


                            For ii As Integer = 0 To File.Obj(j).LIGHT.okna(i).kolv_tochek - 1

                                BW.Write(File.Obj(j).LIGHT.okna(i).krainie_tochki(ii).X)
                                BW.Write(File.Obj(j).LIGHT.okna(i).krainie_tochki(ii).Y)
                                BW.Write(File.Obj(j).LIGHT.okna(i).krainie_tochki(ii).Z)

                            Next
                        Next

                    End If

                Else
                    ' For a Flag1 other than 1, 6 or 5, only Flag1 has been written for that
                    ' object before the message box.
                    MsgBox("Ошибка 2")
                End If
            Next

            ' The closing specB is forced to 0, so the file always ends with a zero of specB's
            ' width. File is passed ByVal, so whether the caller sees this change depends on
            ' FileData4DS being a class or a structure.
            File.specB = 0

            BW.Write(File.specB)
            ' Close flushes the FileStream's buffer. BinaryWriter passes each value to the stream
            ' as it is written, so closing the stream is enough for all written bytes to reach the
            ' file.
            writer.Close()
            Return True
        Finally
            If writer IsNot Nothing Then
                ' Runs on every exit, including exceptions. Dispose after Close does no harm, and
                ' on failure it releases the file handle before the exception reaches the caller.
                writer.Dispose()
            End If
        End Try

    End Function

End Module
