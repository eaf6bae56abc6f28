''' <summary>
''' Parses a binary file of texture records and 3D mesh objects into nested structures, through a
''' single entry point, ReadFile4DS. The file is read strictly in sequence by one BinaryReader, so
''' every field must be consumed in file order: later lengths and optional blocks depend on bytes
''' read earlier. Each texture's four setting bytes are also unpacked into the public bit array, and
''' the texture parser itself tests that array to decide which optional blocks follow. Each object
''' starts with flag bytes that pick its layout, then a shared GeneralBlock header and two
''' length-prefixed names, then a DEF, GLOW, BBRD, ZERK, DUM or LIGHT payload. CheckCount tests the
''' Int32 counts in ZERK and LIGHT payloads against the bytes left in the stream before any array is
''' sized from them.
''' </summary>
Module _4DS_READER
    ''' <summary>
    ''' Optional block of a texture record, read only when bit(i, 2, 4) is set; Plot is a Single,
    ''' Dl_Im is the one-byte length prefix of Imya, so the name holds at most 255 bytes.
    ''' </summary>
    Structure Otrazenie
        Dim Plot As Single
        Dim Dl_Im As Byte
        Dim Imya As String
    End Structure
    ''' <summary>
    ''' Optional name block of a texture, present only when bit(i, 3, 1) is set; the layout is a
    ''' length byte followed by that many name bytes.
    ''' </summary>
    Structure Alfa
        Dim Dl_Im As Byte
        Dim Imya As String
    End Structure
    ''' <summary>
    ''' Optional 18-byte block of a texture (two bytes then four Int32 values), present only when
    ''' bit(i, 3, 5) is set.
    ''' </summary>
    Structure Animacia
        Dim kolv As Byte
        Dim xz As Byte
        Dim intxz1, intxz2, intxz3, intxz4 As Integer
    End Structure
    ''' <summary>
    ''' One texture record, read in declaration order: four setting bytes, ten Singles, the optional
    ''' Otraz block, the always-present name, then the optional alf and anim blocks.
    ''' </summary>
    Structure txtr
        Dim Nastroy1 As Byte
        Dim Nastroy2 As Byte
        Dim Nastroy3 As Byte
        Dim Nastroy4 As Byte
        ''' <summary>
        ''' These nine Singles and Prozr make a fixed 40-byte run; reordering the reads would shift
        ''' every field after them.
        ''' </summary>
        Dim xF1, xF2, xF3, intR, intG, intB, xF4, xF5, xF6 As Single
        Dim Prozr As Single
        Dim Otraz As Otrazenie
        Dim Dl_Im As Byte
        Dim Imya As String
        Dim alf As Alfa
        Dim anim As Animacia
    End Structure
    ''' <summary>
    ''' DEF and BBRD geometry read all eight Singles (32 bytes per vertex); ZERK, LIGHT and window
    ''' points fill only X, Y and Z, leaving F1 to F5 at zero.
    ''' </summary>
    Structure vrtx
        Dim X As Single
        Dim Y As Single
        Dim Z As Single
        Dim F1 As Single
        Dim F2 As Single
        Dim F3 As Single
        Dim F4 As Single
        Dim F5 As Single
    End Structure
    ''' <summary>
    ''' Three Int16 values, 6 bytes per face, which is the item size ReadFile4DS passes to
    ''' CheckCount for face lists.
    ''' </summary>
    Structure fce
        Dim v1 As Int16
        Dim v2 As Int16
        Dim v3 As Int16
    End Structure
    ''' <summary>
    ''' A face group: an Int16 count, that many faces, then an Int16 Textura value read after the
    ''' faces, so a group of n faces occupies 4 + 6n bytes.
    ''' </summary>
    Structure gfce
        Dim Kolv_face_v_grup As Int16
        Dim Face() As fce
        Dim Textura As Int16
    End Structure
    ''' <summary>
    ''' Geometry block; bLoad in the main entry tells how many entries exist in total, so bLoad - 1
    ''' further entries follow in Geometry_load, and those further entries carry no bLoad byte of
    ''' their own.
    ''' </summary>
    Structure gmtr
        Dim bLoad As Byte
        Dim sLoad As Single
        ''' <summary>
        ''' Read as UInt16, so a block holds at most 65535 vertices; a count of zero makes the
        ''' vertex loop run no times.
        ''' </summary>
        Dim KolvVertex As UInt16
        Dim Vertex() As vrtx
        ''' <summary>
        ''' Read as a single byte, so a geometry entry holds at most 255 face groups.
        ''' </summary>
        Dim KolvGFace As Byte
        Dim gFace() As gfce
    End Structure
    ''' <summary>
    ''' One 6-byte sector: a Single followed by an Int16.
    ''' </summary>
    Structure glowSector
        Dim rasstoyanie As Single
        Dim nomer_textur As Int16
    End Structure
    ''' <summary>
    ''' GLOW payload: a byte count followed by that many 6-byte sectors.
    ''' </summary>
    Structure glowTip
        Dim kolv_sec As Byte
        Dim sector() As glowSector
    End Structure
    ''' <summary>
    ''' DEF payload; when Scopy is nonzero no geometry bytes follow and Geometry stays at its
    ''' defaults.
    ''' </summary>
    Structure defTip
        Dim Scopy As Int16
        Dim Geometry As gmtr
        Dim Geometry_load() As gmtr
    End Structure
    ''' <summary>
    ''' DUM payload of six Singles, the three min values read before the three max values.
    ''' </summary>
    Structure dumTip
        Dim minX As Single
        Dim minY As Single
        Dim minZ As Single
        Dim maxX As Single
        Dim maxY As Single
        Dim maxZ As Single
    End Structure
    ''' <summary>
    ''' ZERK payload: 30 Singles in nastr, two Int32 counts, then count vertices of 12 bytes and
    ''' count faces of 6 bytes.
    ''' </summary>
    Structure zerkTip
        Dim nastr() As Single
        Dim kolv_versh As Int32
        Dim kolv_face As Int32
        Dim vershini() As vrtx
        Dim faces() As fce
    End Structure
    ''' <summary>
    ''' Window record inside a LIGHT payload: two bytes, seven bytes into b7, five Singles, then
    ''' kolv_tochek points of three Singles each.
    ''' </summary>
    Structure tipOkna
        Dim kolv_tochek As Byte
        Dim xz1 As Byte
        Dim b7() As Byte
        Dim rW, rX, rY, rZ, F As Single
        Dim krainie_tochki() As vrtx
    End Structure
    ''' <summary>
    ''' LIGHT payload: eight bytes, two Int32 counts, vertices and faces as in ZERK, a min/max box
    ''' of six Singles, then a byte count of window records.
    ''' </summary>
    Structure lightTip
        Dim b8() As Byte
        Dim kolv_versh As Int32
        Dim kolv_face As Int32
        Dim vershini() As vrtx
        Dim faces() As fce
        Dim minX, minY, minZ, maxX, maxY, maxZ As Single
        Dim kolv_okon As Byte
        Dim okna() As tipOkna
    End Structure
    ''' <summary>
    ''' BBRD payload, laid out like DEF but with xb and xi appended after the geometry; all of it,
    ''' including xb and xi, is read only when Scopy is zero.
    ''' </summary>
    Structure bbrdTip
        Dim Scopy As Int16
        Dim Geometry As gmtr
        Dim Geometry_load() As gmtr
        Dim xb As Byte
        Dim xi As Integer
    End Structure
    ''' <summary>
    ''' Header shared by every object kind: an Int16 and ten Singles, 42 bytes, read in exactly this
    ''' field order.
    ''' </summary>
    Structure GeneralBlock
        Dim Nomer As Int16
        Dim X As Single
        Dim Y As Single
        Dim Z As Single
        Dim scaleX, scaleY, scaleZ As Single
        Dim rW, rX, rY, rZ As Single
    End Structure
    ''' <summary>
    ''' One object; depending on the flag bytes only one of DEF, DUM, GLOW, ZERK, LIGHT or BBRD is
    ''' filled and the rest keep default values. Flag2 to Flag4 are read only when Flag1 is 1.
    ''' </summary>
    Structure ObjTip
        Dim Flag1 As Byte
        Dim Flag2 As Byte
        Dim Flag3 As Byte
        Dim Flag4 As Byte
        Dim Gb As GeneralBlock
        Dim Metka As Byte
        Dim Dl_Im As Byte
        Dim Imya As String
        Dim Dl_Im_2 As Byte
        Dim Imya2 As String
        Dim DEF As defTip
        Dim DUM As dumTip
        Dim GLOW As glowTip
        Dim ZERK As zerkTip
        Dim LIGHT As lightTip
        Dim BBRD As bbrdTip
    End Structure
    ''' <summary>
    ''' Whole parsed file: a 4-byte flag, a 2-byte Metka and 8 bytes in b8, then the texture count
    ''' and textures, then the object count and objects.
    ''' </summary>
    Structure FileData4DS
        Dim flag As Int32
        Dim Metka As Int16
        Dim b8() As Byte
        Dim Kolv As Int16
        Dim Textura() As txtr
        Dim obKolv As Int16
        Dim Obj() As ObjTip
        Dim specB As Byte
    End Structure
    ''' <summary>
    ''' Module-wide instances visible to the rest of the program; ReadFile4DS writes its result to
    ''' its ByRef argument, not to these, so a caller must assign them itself.
    ''' </summary>
    Public DS, DS_res As FileData4DS
    ''' <summary>
    ''' Unpacked texture setting bits indexed as (texture, setting byte 0 to 3, bit position 0 to
    ''' 7), where position 0 is the most significant bit; each ReadFile4DS call that opens a file
    ''' re-creates it.
    ''' </summary>
    Public bit(,,) As Byte
    ''' <summary>
    ''' Throws EndOfStreamException when count items of itemSize bytes cannot fit in the bytes left
    ''' in the stream, so a corrupt count fails before ReDim allocates a huge array.
    ''' </summary>
    Private Sub CheckCount(ByVal FS As IO.Stream, ByVal count As Int32, ByVal itemSize As Int64)
        ' The product is taken in Int64 so large counts cannot overflow; for example count 1000
        ' with itemSize 12 needs 12000 bytes, and the call throws if only 5000 bytes remain.
        If CLng(count) * itemSize > FS.Length - FS.Position Then
            Throw New IO.EndOfStreamException()
        End If
    End Sub
    ''' <summary>
    ''' Returns True and sets File only after the header, every texture and every object have been
    ''' read. Returns False when Path does not exist or an unknown flag byte is met; read errors
    ''' such as a truncated stream propagate as exceptions after the stream is disposed.
    ''' </summary>
    Public Function ReadFile4DS(ByVal Path As String, <System.Runtime.InteropServices.Out()> ByRef File As FileData4DS) As Boolean
        Dim FS As IO.FileStream
        Dim BinReader As IO.BinaryReader
        Dim s As FileData4DS
        '#*******************
        Dim i0, i1, i2, ik, itxI1 As Int32
        Dim txI1, txI2, txI3, txI4 As Collections.BitArray
        '#*******************

        If IO.File.Exists(Path) = True Then
            ' Opens for reading only; FileMode.Open still throws if the file disappears between
            ' the Exists test and this call.
            FS = New IO.FileStream(Path, IO.FileMode.Open, IO.FileAccess.Read)
            Try
                ' BinaryReader reads multi-byte values little-endian, which fixes the byte order
                ' expected of every Int16, Int32 and Single below.
                BinReader = New IO.BinaryReader(FS)
                s.flag = BinReader.ReadInt32()
                s.Metka = BinReader.ReadInt16()
                s.b8 = BinReader.ReadBytes(8)
                s.Kolv = BinReader.ReadInt16()
                ' ReDim takes an upper bound, so Kolv + 1 slots are created; the loop fills
                ' indexes 0 to Kolv - 1 and the last slot keeps default values. A count of zero
                ' makes the loop run no times.
                ReDim s.Textura(s.Kolv)
                ' Sized from the texture count of this file; since ReDim without Preserve clears
                ' the array, bit values from a previous file do not carry over.
                ReDim bit(0 To s.Kolv, 0 To 3, 0 To 7)
                ' Textures must be read one after another in full, because the length of each
                ' record depends on its own setting bits.
                For i0 = 0 To (s.Kolv - 1)
                    s.Textura(i0).Nastroy1 = BinReader.ReadByte()
                    s.Textura(i0).Nastroy2 = BinReader.ReadByte()
                    s.Textura(i0).Nastroy3 = BinReader.ReadByte()
                    s.Textura(i0).Nastroy4 = BinReader.ReadByte()

                    '#*****************************
                    Dim bA(0) As Byte
                    bA(0) = s.Textura(i0).Nastroy1
                    ' A BitArray built from a byte puts the least significant bit at index 0.
                    txI1 = New BitArray(bA)
                    bA(0) = s.Textura(i0).Nastroy2
                    txI2 = New BitArray(bA)
                    bA(0) = s.Textura(i0).Nastroy3
                    txI3 = New BitArray(bA)
                    bA(0) = s.Textura(i0).Nastroy4
                    txI4 = New BitArray(bA)

                    ' Index 7 - itxI1 reverses that order, so bit(i0, k, 0) holds the most
                    ' significant bit; for example a setting byte of &H80 sets only position 0.
                    For itxI1 = 0 To 7

                        If txI1(itxI1) = False Then bit(i0, 0, (7 - itxI1)) = 0
                        If txI1(itxI1) = True Then bit(i0, 0, (7 - itxI1)) = 1
                    Next
                    For itxI1 = 0 To 7

                        If txI2(itxI1) = False Then bit(i0, 1, (7 - itxI1)) = 0
                        If txI2(itxI1) = True Then bit(i0, 1, (7 - itxI1)) = 1
                    Next
                    For itxI1 = 0 To 7

                        If txI3(itxI1) = False Then bit(i0, 2, (7 - itxI1)) = 0
                        If txI3(itxI1) = True Then bit(i0, 2, (7 - itxI1)) = 1
                    Next
                    For itxI1 = 0 To 7

                        If txI4(itxI1) = False Then bit(i0, 3, (7 - itxI1)) = 0
                        If txI4(itxI1) = True Then bit(i0, 3, (7 - itxI1)) = 1
                    Next
                    '#*****************************

                    s.Textura(i0).xF1 = BinReader.ReadSingle()
                    s.Textura(i0).xF2 = BinReader.ReadSingle()
                    s.Textura(i0).xF3 = BinReader.ReadSingle()
                    s.Textura(i0).intR = BinReader.ReadSingle()
                    s.Textura(i0).intG = BinReader.ReadSingle()
                    s.Textura(i0).intB = BinReader.ReadSingle()
                    s.Textura(i0).xF4 = BinReader.ReadSingle()
                    s.Textura(i0).xF5 = BinReader.ReadSingle()
                    s.Textura(i0).xF6 = BinReader.ReadSingle()
                    s.Textura(i0).Prozr = BinReader.ReadSingle()
                    ' Position 4 is bit value &H08 of Nastroy3: with Nastroy3 = &H08, BitArray
                    ' index 3 is set, it is stored at 7 - 3 = 4, and the Otraz block is read here.
                    If bit(i0, 2, 4) = 1 Then
                        s.Textura(i0).Otraz.Plot = BinReader.ReadSingle()
                        s.Textura(i0).Otraz.Dl_Im = BinReader.ReadByte()
                        ' Names are decoded with System.Text.Encoding.Default, so the same bytes
                        ' can yield different text depending on the platform's default encoding; a
                        ' length of 0 gives an empty string.
                        s.Textura(i0).Otraz.Imya = System.Text.Encoding.Default.GetString(BinReader.ReadBytes(s.Textura(i0).Otraz.Dl_Im))
                    End If
                    ' The main texture name is read for every record, between the optional Otraz
                    ' and alf blocks.
                    s.Textura(i0).Dl_Im = BinReader.ReadByte()
                    s.Textura(i0).Imya = System.Text.Encoding.Default.GetString(BinReader.ReadBytes(s.Textura(i0).Dl_Im))
                    ' Position 1 of setting byte 3 is bit value &H40 of Nastroy4.
                    If bit(i0, 3, 1) = 1 Then
                        s.Textura(i0).alf.Dl_Im = BinReader.ReadByte()
                        s.Textura(i0).alf.Imya = System.Text.Encoding.Default.GetString(BinReader.ReadBytes(s.Textura(i0).alf.Dl_Im))
                    End If
                    ' Position 5 of setting byte 3 is bit value &H04 of Nastroy4; when set, 18
                    ' more bytes belong to this texture.
                    If bit(i0, 3, 5) = 1 Then
                        s.Textura(i0).anim.kolv = BinReader.ReadByte()
                        s.Textura(i0).anim.xz = BinReader.ReadByte()
                        s.Textura(i0).anim.intxz1 = BinReader.ReadInt32()
                        s.Textura(i0).anim.intxz2 = BinReader.ReadInt32()
                        s.Textura(i0).anim.intxz3 = BinReader.ReadInt32()
                        s.Textura(i0).anim.intxz4 = BinReader.ReadInt32()
                    End If
                Next
                ' The object count follows the last texture record directly, with no padding in
                ' between.
                s.obKolv = BinReader.ReadInt16()
                ' As with textures, obKolv + 1 slots are created and only indexes 0 to obKolv - 1
                ' are filled.
                ReDim s.Obj(s.obKolv)
                For i0 = 0 To (s.obKolv - 1)
                    ' Flag1 picks the object layout: 1 means a second flag byte follows, 6 and 5
                    ' are handled further down, and any other value stops the read.
                    s.Obj(i0).Flag1 = BinReader.ReadByte()
                    If s.Obj(i0).Flag1 = 1 Then
                        s.Obj(i0).Flag2 = BinReader.ReadByte()
                        ' Flag2 = 0 selects the DEF payload.
                        If s.Obj(i0).Flag2 = 0 Then
                            ' From here each Flag2 branch reads the same sequence: Flag3, Flag4,
                            ' the 42-byte GeneralBlock, Metka and two length-prefixed names,
                            ' before its own payload.
                            s.Obj(i0).Flag3 = BinReader.ReadByte()
                            s.Obj(i0).Flag4 = BinReader.ReadByte()
                            s.Obj(i0).Gb.Nomer = BinReader.ReadInt16()
                            s.Obj(i0).Gb.X = BinReader.ReadSingle()
                            s.Obj(i0).Gb.Y = BinReader.ReadSingle()
                            s.Obj(i0).Gb.Z = BinReader.ReadSingle()
                            s.Obj(i0).Gb.scaleX = BinReader.ReadSingle()
                            s.Obj(i0).Gb.scaleY = BinReader.ReadSingle()
                            s.Obj(i0).Gb.scaleZ = BinReader.ReadSingle()
                            s.Obj(i0).Gb.rW = BinReader.ReadSingle()
                            s.Obj(i0).Gb.rX = BinReader.ReadSingle()
                            s.Obj(i0).Gb.rY = BinReader.ReadSingle()
                            s.Obj(i0).Gb.rZ = BinReader.ReadSingle()
                            s.Obj(i0).Metka = BinReader.ReadByte()
                            s.Obj(i0).Dl_Im = BinReader.ReadByte()
                            s.Obj(i0).Imya = System.Text.Encoding.Default.GetString(BinReader.ReadBytes(s.Obj(i0).Dl_Im))
                            s.Obj(i0).Dl_Im_2 = BinReader.ReadByte()
                            s.Obj(i0).Imya2 = System.Text.Encoding.Default.GetString(BinReader.ReadBytes(s.Obj(i0).Dl_Im_2))
                            ' A nonzero Scopy means the object carries no geometry bytes, so the
                            ' next object begins right after this Int16.
                            s.Obj(i0).DEF.Scopy = BinReader.ReadInt16()
                            If s.Obj(i0).DEF.Scopy = 0 Then
                                s.Obj(i0).DEF.Geometry.bLoad = BinReader.ReadByte()
                                s.Obj(i0).DEF.Geometry.sLoad = BinReader.ReadSingle()
                                s.Obj(i0).DEF.Geometry.KolvVertex = BinReader.ReadUInt16()
                                ReDim s.Obj(i0).DEF.Geometry.Vertex(s.Obj(i0).DEF.Geometry.KolvVertex)
                                ' Each vertex here takes 32 bytes: position plus five more
                                ' Singles.
                                For i1 = 0 To (s.Obj(i0).DEF.Geometry.KolvVertex - 1)
                                    s.Obj(i0).DEF.Geometry.Vertex(i1).X = BinReader.ReadSingle()
                                    s.Obj(i0).DEF.Geometry.Vertex(i1).Y = BinReader.ReadSingle()
                                    s.Obj(i0).DEF.Geometry.Vertex(i1).Z = BinReader.ReadSingle()
                                    s.Obj(i0).DEF.Geometry.Vertex(i1).F1 = BinReader.ReadSingle()
                                    s.Obj(i0).DEF.Geometry.Vertex(i1).F2 = BinReader.ReadSingle()
                                    s.Obj(i0).DEF.Geometry.Vertex(i1).F3 = BinReader.ReadSingle()
                                    s.Obj(i0).DEF.Geometry.Vertex(i1).F4 = BinReader.ReadSingle()
                                    s.Obj(i0).DEF.Geometry.Vertex(i1).F5 = BinReader.ReadSingle()
                                Next
                                s.Obj(i0).DEF.Geometry.KolvGFace = BinReader.ReadByte()
                                ReDim s.Obj(i0).DEF.Geometry.gFace(s.Obj(i0).DEF.Geometry.KolvGFace)
                                For i1 = 0 To (s.Obj(i0).DEF.Geometry.KolvGFace - 1)
                                    ' Each group reads its own face count, so group sizes can
                                    ' differ within one geometry entry.
                                    s.Obj(i0).DEF.Geometry.gFace(i1).Kolv_face_v_grup = BinReader.ReadInt16()
                                    ReDim s.Obj(i0).DEF.Geometry.gFace(i1).Face(s.Obj(i0).DEF.Geometry.gFace(i1).Kolv_face_v_grup)
                                    For i2 = 0 To (s.Obj(i0).DEF.Geometry.gFace(i1).Kolv_face_v_grup - 1)
                                        s.Obj(i0).DEF.Geometry.gFace(i1).Face(i2).v1 = BinReader.ReadInt16()
                                        s.Obj(i0).DEF.Geometry.gFace(i1).Face(i2).v2 = BinReader.ReadInt16()
                                        s.Obj(i0).DEF.Geometry.gFace(i1).Face(i2).v3 = BinReader.ReadInt16()
                                    Next
                                    ' The group's Textura value comes after its faces, not before
                                    ' them.
                                    s.Obj(i0).DEF.Geometry.gFace(i1).Textura = BinReader.ReadInt16()
                                Next
                                ' Extra entries exist only when bLoad is 2 or more; for example
                                ' bLoad = 3 reads two more entries into Geometry_load(0) and
                                ' Geometry_load(1).
                                If s.Obj(i0).DEF.Geometry.bLoad > 1 Then
                                    ' The array is given bLoad slots, while the loop fills bLoad -
                                    ' 1 of them, so with bLoad = 3 the slot Geometry_load(2) keeps
                                    ' default values.
                                    ReDim s.Obj(i0).DEF.Geometry_load(0 To s.Obj(i0).DEF.Geometry.bLoad - 1)
                                    For i1 = 0 To (s.Obj(i0).DEF.Geometry.bLoad - 2)
                                        ' Extra entries start with sLoad; they have no bLoad byte,
                                        ' so their layout is the main entry minus its first byte.
                                        s.Obj(i0).DEF.Geometry_load(i1).sLoad = BinReader.ReadSingle()
                                        s.Obj(i0).DEF.Geometry_load(i1).KolvVertex = BinReader.ReadUInt16()
                                        ReDim s.Obj(i0).DEF.Geometry_load(i1).Vertex(s.Obj(i0).DEF.Geometry_load(i1).KolvVertex)
                                        For i2 = 0 To (s.Obj(i0).DEF.Geometry_load(i1).KolvVertex - 1)
                                            s.Obj(i0).DEF.Geometry_load(i1).Vertex(i2).X = BinReader.ReadSingle()
                                            s.Obj(i0).DEF.Geometry_load(i1).Vertex(i2).Y = BinReader.ReadSingle()
                                            s.Obj(i0).DEF.Geometry_load(i1).Vertex(i2).Z = BinReader.ReadSingle()
                                            s.Obj(i0).DEF.Geometry_load(i1).Vertex(i2).F1 = BinReader.ReadSingle()
                                            s.Obj(i0).DEF.Geometry_load(i1).Vertex(i2).F2 = BinReader.ReadSingle()
                                            s.Obj(i0).DEF.Geometry_load(i1).Vertex(i2).F3 = BinReader.ReadSingle()
                                            s.Obj(i0).DEF.Geometry_load(i1).Vertex(i2).F4 = BinReader.ReadSingle()
                                            s.Obj(i0).DEF.Geometry_load(i1).Vertex(i2).F5 = BinReader.ReadSingle()
                                        Next
                                        s.Obj(i0).DEF.Geometry_load(i1).KolvGFace = BinReader.ReadByte()
                                        ReDim s.Obj(i0).DEF.Geometry_load(i1).gFace(s.Obj(i0).DEF.Geometry_load(i1).KolvGFace)
                                        For i2 = 0 To (s.Obj(i0).DEF.Geometry_load(i1).KolvGFace - 1)
                                            s.Obj(i0).DEF.Geometry_load(i1).gFace(i2).Kolv_face_v_grup = BinReader.ReadInt16()
                                            ReDim s.Obj(i0).DEF.Geometry_load(i1).gFace(i2).Face(s.Obj(i0).DEF.Geometry_load(i1).gFace(i2).Kolv_face_v_grup)
                                            For ik = 0 To (s.Obj(i0).DEF.Geometry_load(i1).gFace(i2).Kolv_face_v_grup - 1)
                                                s.Obj(i0).DEF.Geometry_load(i1).gFace(i2).Face(ik).v1 = BinReader.ReadInt16()
                                                s.Obj(i0).DEF.Geometry_load(i1).gFace(i2).Face(ik).v2 = BinReader.ReadInt16()
                                                s.Obj(i0).DEF.Geometry_load(i1).gFace(i2).Face(ik).v3 = BinReader.ReadInt16()
                                            Next
                                            s.Obj(i0).DEF.Geometry_load(i1).gFace(i2).Textura = BinReader.ReadInt16()
                                        Next
                                    Next
                                End If
                            End If

                        ElseIf s.Obj(i0).Flag2 = 6 Then
                            ' Flag2 = 6: the GLOW payload, after the same shared header as DEF.
                            s.Obj(i0).Flag3 = BinReader.ReadByte()
                            s.Obj(i0).Flag4 = BinReader.ReadByte()
                            s.Obj(i0).Gb.Nomer = BinReader.ReadInt16()
                            s.Obj(i0).Gb.X = BinReader.ReadSingle()
                            s.Obj(i0).Gb.Y = BinReader.ReadSingle()
                            s.Obj(i0).Gb.Z = BinReader.ReadSingle()
                            s.Obj(i0).Gb.scaleX = BinReader.ReadSingle()
                            s.Obj(i0).Gb.scaleY = BinReader.ReadSingle()
                            s.Obj(i0).Gb.scaleZ = BinReader.ReadSingle()
                            s.Obj(i0).Gb.rW = BinReader.ReadSingle()
                            s.Obj(i0).Gb.rX = BinReader.ReadSingle()
                            s.Obj(i0).Gb.rY = BinReader.ReadSingle()
                            s.Obj(i0).Gb.rZ = BinReader.ReadSingle()
                            s.Obj(i0).Metka = BinReader.ReadByte()
                            s.Obj(i0).Dl_Im = BinReader.ReadByte()
                            s.Obj(i0).Imya = System.Text.Encoding.Default.GetString(BinReader.ReadBytes(s.Obj(i0).Dl_Im))
                            s.Obj(i0).Dl_Im_2 = BinReader.ReadByte()
                            s.Obj(i0).Imya2 = System.Text.Encoding.Default.GetString(BinReader.ReadBytes(s.Obj(i0).Dl_Im_2))
                            ' Sector count is one byte, so at most 255 sectors of 6 bytes follow.
                            s.Obj(i0).GLOW.kolv_sec = BinReader.ReadByte()
                            ReDim s.Obj(i0).GLOW.sector(s.Obj(i0).GLOW.kolv_sec)
                            For iSec As Integer = 0 To (s.Obj(i0).GLOW.kolv_sec - 1)
                                s.Obj(i0).GLOW.sector(iSec).rasstoyanie = BinReader.ReadSingle()
                                s.Obj(i0).GLOW.sector(iSec).nomer_textur = BinReader.ReadInt16()
                            Next

                        ElseIf s.Obj(i0).Flag2 = 4 Then
                            ' Flag2 = 4: the BBRD payload, after the same shared header.
                            s.Obj(i0).Flag3 = BinReader.ReadByte()
                            s.Obj(i0).Flag4 = BinReader.ReadByte()
                            s.Obj(i0).Gb.Nomer = BinReader.ReadInt16()
                            s.Obj(i0).Gb.X = BinReader.ReadSingle()
                            s.Obj(i0).Gb.Y = BinReader.ReadSingle()
                            s.Obj(i0).Gb.Z = BinReader.ReadSingle()
                            s.Obj(i0).Gb.scaleX = BinReader.ReadSingle()
                            s.Obj(i0).Gb.scaleY = BinReader.ReadSingle()
                            s.Obj(i0).Gb.scaleZ = BinReader.ReadSingle()
                            s.Obj(i0).Gb.rW = BinReader.ReadSingle()
                            s.Obj(i0).Gb.rX = BinReader.ReadSingle()
                            s.Obj(i0).Gb.rY = BinReader.ReadSingle()
                            s.Obj(i0).Gb.rZ = BinReader.ReadSingle()
                            s.Obj(i0).Metka = BinReader.ReadByte()
                            s.Obj(i0).Dl_Im = BinReader.ReadByte()
                            s.Obj(i0).Imya = System.Text.Encoding.Default.GetString(BinReader.ReadBytes(s.Obj(i0).Dl_Im))
                            s.Obj(i0).Dl_Im_2 = BinReader.ReadByte()
                            s.Obj(i0).Imya2 = System.Text.Encoding.Default.GetString(BinReader.ReadBytes(s.Obj(i0).Dl_Im_2))
                            ' As with DEF, a nonzero Scopy means no geometry and no trailing xb
                            ' and xi bytes follow.
                            s.Obj(i0).BBRD.Scopy = BinReader.ReadInt16()
                            If s.Obj(i0).BBRD.Scopy = 0 Then
                                s.Obj(i0).BBRD.Geometry.bLoad = BinReader.ReadByte()
                                s.Obj(i0).BBRD.Geometry.sLoad = BinReader.ReadSingle()
                                s.Obj(i0).BBRD.Geometry.KolvVertex = BinReader.ReadUInt16()
                                ReDim s.Obj(i0).BBRD.Geometry.Vertex(s.Obj(i0).BBRD.Geometry.KolvVertex)
                                For i1 = 0 To (s.Obj(i0).BBRD.Geometry.KolvVertex - 1)
                                    s.Obj(i0).BBRD.Geometry.Vertex(i1).X = BinReader.ReadSingle()
                                    s.Obj(i0).BBRD.Geometry.Vertex(i1).Y = BinReader.ReadSingle()
                                    s.Obj(i0).BBRD.Geometry.Vertex(i1).Z = BinReader.ReadSingle()
                                    s.Obj(i0).BBRD.Geometry.Vertex(i1).F1 = BinReader.ReadSingle()
                                    s.Obj(i0).BBRD.Geometry.Vertex(i1).F2 = BinReader.ReadSingle()
                                    s.Obj(i0).BBRD.Geometry.Vertex(i1).F3 = BinReader.ReadSingle()
                                    s.Obj(i0).BBRD.Geometry.Vertex(i1).F4 = BinReader.ReadSingle()
                                    s.Obj(i0).BBRD.Geometry.Vertex(i1).F5 = BinReader.ReadSingle()
                                Next
                                s.Obj(i0).BBRD.Geometry.KolvGFace = BinReader.ReadByte()
                                ReDim s.Obj(i0).BBRD.Geometry.gFace(s.Obj(i0).BBRD.Geometry.KolvGFace)
                                For i1 = 0 To (s.Obj(i0).BBRD.Geometry.KolvGFace - 1)
                                    s.Obj(i0).BBRD.Geometry.gFace(i1).Kolv_face_v_grup = BinReader.ReadInt16()
                                    ReDim s.Obj(i0).BBRD.Geometry.gFace(i1).Face(s.Obj(i0).BBRD.Geometry.gFace(i1).Kolv_face_v_grup)
                                    For i2 = 0 To (s.Obj(i0).BBRD.Geometry.gFace(i1).Kolv_face_v_grup - 1)
                                        s.Obj(i0).BBRD.Geometry.gFace(i1).Face(i2).v1 = BinReader.ReadInt16()
                                        s.Obj(i0).BBRD.Geometry.gFace(i1).Face(i2).v2 = BinReader.ReadInt16()
                                        s.Obj(i0).BBRD.Geometry.gFace(i1).Face(i2).v3 = BinReader.ReadInt16()
                                    Next
                                    s.Obj(i0).BBRD.Geometry.gFace(i1).Textura = BinReader.ReadInt16()
                                Next
                                ' Extra geometry entries follow the same rule as DEF: bLoad - 1 of
                                ' them, each starting with sLoad.
                                If s.Obj(i0).BBRD.Geometry.bLoad > 1 Then
                                    ReDim s.Obj(i0).BBRD.Geometry_load(0 To s.Obj(i0).BBRD.Geometry.bLoad - 1)
                                    For i1 = 0 To (s.Obj(i0).BBRD.Geometry.bLoad - 2)
                                        s.Obj(i0).BBRD.Geometry_load(i1).sLoad = BinReader.ReadSingle()
                                        s.Obj(i0).BBRD.Geometry_load(i1).KolvVertex = BinReader.ReadUInt16()
                                        ReDim s.Obj(i0).BBRD.Geometry_load(i1).Vertex(s.Obj(i0).BBRD.Geometry_load(i1).KolvVertex)
                                        For i2 = 0 To (s.Obj(i0).BBRD.Geometry_load(i1).KolvVertex - 1)
                                            s.Obj(i0).BBRD.Geometry_load(i1).Vertex(i2).X = BinReader.ReadSingle()
                                            s.Obj(i0).BBRD.Geometry_load(i1).Vertex(i2).Y = BinReader.ReadSingle()
                                            s.Obj(i0).BBRD.Geometry_load(i1).Vertex(i2).Z = BinReader.ReadSingle()
                                            s.Obj(i0).BBRD.Geometry_load(i1).Vertex(i2).F1 = BinReader.ReadSingle()
                                            s.Obj(i0).BBRD.Geometry_load(i1).Vertex(i2).F2 = BinReader.ReadSingle()
                                            s.Obj(i0).BBRD.Geometry_load(i1).Vertex(i2).F3 = BinReader.ReadSingle()
                                            s.Obj(i0).BBRD.Geometry_load(i1).Vertex(i2).F4 = BinReader.ReadSingle()
                                            s.Obj(i0).BBRD.Geometry_load(i1).Vertex(i2).F5 = BinReader.ReadSingle()
                                        Next
                                        s.Obj(i0).BBRD.Geometry_load(i1).KolvGFace = BinReader.ReadByte()
                                        ReDim s.Obj(i0).BBRD.Geometry_load(i1).gFace(s.Obj(i0).BBRD.Geometry_load(i1).KolvGFace)
                                        For i2 = 0 To (s.Obj(i0).BBRD.Geometry_load(i1).KolvGFace - 1)
                                            s.Obj(i0).BBRD.Geometry_load(i1).gFace(i2).Kolv_face_v_grup = BinReader.ReadInt16()
                                            ReDim s.Obj(i0).BBRD.Geometry_load(i1).gFace(i2).Face(s.Obj(i0).BBRD.Geometry_load(i1).gFace(i2).Kolv_face_v_grup)
                                            For ik = 0 To (s.Obj(i0).BBRD.Geometry_load(i1).gFace(i2).Kolv_face_v_grup - 1)
                                                s.Obj(i0).BBRD.Geometry_load(i1).gFace(i2).Face(ik).v1 = BinReader.ReadInt16()
                                                s.Obj(i0).BBRD.Geometry_load(i1).gFace(i2).Face(ik).v2 = BinReader.ReadInt16()
                                                s.Obj(i0).BBRD.Geometry_load(i1).gFace(i2).Face(ik).v3 = BinReader.ReadInt16()
                                            Next
                                            s.Obj(i0).BBRD.Geometry_load(i1).gFace(i2).Textura = BinReader.ReadInt16()
                                        Next
                                    Next
                                End If

                                ' These five trailing bytes come after all geometry entries and
                                ' are read only inside the Scopy = 0 branch.
                                s.Obj(i0).BBRD.xb = BinReader.ReadByte()
                                s.Obj(i0).BBRD.xi = BinReader.ReadInt32()
                            End If

                        ElseIf s.Obj(i0).Flag2 = 8 Then
                            ' Flag2 = 8: the ZERK payload, after the same shared header.
                            s.Obj(i0).Flag3 = BinReader.ReadByte()
                            s.Obj(i0).Flag4 = BinReader.ReadByte()
                            s.Obj(i0).Gb.Nomer = BinReader.ReadInt16()
                            s.Obj(i0).Gb.X = BinReader.ReadSingle()
                            s.Obj(i0).Gb.Y = BinReader.ReadSingle()
                            s.Obj(i0).Gb.Z = BinReader.ReadSingle()
                            s.Obj(i0).Gb.scaleX = BinReader.ReadSingle()
                            s.Obj(i0).Gb.scaleY = BinReader.ReadSingle()
                            s.Obj(i0).Gb.scaleZ = BinReader.ReadSingle()
                            s.Obj(i0).Gb.rW = BinReader.ReadSingle()
                            s.Obj(i0).Gb.rX = BinReader.ReadSingle()
                            s.Obj(i0).Gb.rY = BinReader.ReadSingle()
                            s.Obj(i0).Gb.rZ = BinReader.ReadSingle()
                            s.Obj(i0).Metka = BinReader.ReadByte()
                            s.Obj(i0).Dl_Im = BinReader.ReadByte()
                            s.Obj(i0).Imya = System.Text.Encoding.Default.GetString(BinReader.ReadBytes(s.Obj(i0).Dl_Im))
                            s.Obj(i0).Dl_Im_2 = BinReader.ReadByte()
                            s.Obj(i0).Imya2 = System.Text.Encoding.Default.GetString(BinReader.ReadBytes(s.Obj(i0).Dl_Im_2))
                            ' nastr gets 31 slots and the loop reads 30 Singles (120 bytes) into
                            ' indexes 0 to 29.
                            ReDim s.Obj(i0).ZERK.nastr(30)
                            For thInd As Byte = 0 To 29
                                s.Obj(i0).ZERK.nastr(thInd) = BinReader.ReadSingle()
                            Next
                            ' Both counts are read before any vertex, so the vertex block and the
                            ' face block follow back to back.
                            s.Obj(i0).ZERK.kolv_versh = BinReader.ReadInt32()
                            s.Obj(i0).ZERK.kolv_face = BinReader.ReadInt32()
                            ' Each check compares one block alone with the bytes left at this
                            ' point, 12 bytes per vertex and 6 per face, and runs before ReDim so
                            ' an oversized count throws instead of allocating.
                            CheckCount(FS, s.Obj(i0).ZERK.kolv_versh, 12)
                            CheckCount(FS, s.Obj(i0).ZERK.kolv_face, 6)
                            ReDim s.Obj(i0).ZERK.vershini(s.Obj(i0).ZERK.kolv_versh)
                            ReDim s.Obj(i0).ZERK.faces(s.Obj(i0).ZERK.kolv_face)
                            ' Only X, Y and Z are stored for these vertices, matching the 12-byte
                            ' item size checked above.
                            For i1 = 0 To (s.Obj(i0).ZERK.kolv_versh - 1)
                                s.Obj(i0).ZERK.vershini(i1).X = BinReader.ReadSingle()
                                s.Obj(i0).ZERK.vershini(i1).Y = BinReader.ReadSingle()
                                s.Obj(i0).ZERK.vershini(i1).Z = BinReader.ReadSingle()
                            Next
                            For i1 = 0 To (s.Obj(i0).ZERK.kolv_face - 1)
                                s.Obj(i0).ZERK.faces(i1).v1 = BinReader.ReadInt16()
                                s.Obj(i0).ZERK.faces(i1).v2 = BinReader.ReadInt16()
                                s.Obj(i0).ZERK.faces(i1).v3 = BinReader.ReadInt16()
                            Next


                        Else
                            ' Unknown Flag2: the message shows Flag1, Flag2 in hex and the stream
                            ' position. The GoTo skips the assignment to File and the Return, so
                            ' the function ends with its default result False and the caller's
                            ' File is left unchanged; the Finally block still runs.
                            MsgBox("Метка 1: hex(" & Hex(s.Obj(i0).Flag1) & "), метка 2: hex(" & Hex(s.Obj(i0).Flag2) & "). Позиция: " & FS.Position, MsgBoxStyle.OkOnly, "Неизвестная метка.")
                            FS.Close()
                            GoTo Hell_Out
                        End If

                    ElseIf s.Obj(i0).Flag1 = 6 Then
                        ' Flag1 = 6: no Flag2, Flag3 or Flag4 bytes exist for this kind, so the
                        ' GeneralBlock starts right after Flag1.
                        s.Obj(i0).Gb.Nomer = BinReader.ReadInt16()
                        s.Obj(i0).Gb.X = BinReader.ReadSingle()
                        s.Obj(i0).Gb.Y = BinReader.ReadSingle()
                        s.Obj(i0).Gb.Z = BinReader.ReadSingle()
                        s.Obj(i0).Gb.scaleX = BinReader.ReadSingle()
                        s.Obj(i0).Gb.scaleY = BinReader.ReadSingle()
                        s.Obj(i0).Gb.scaleZ = BinReader.ReadSingle()
                        s.Obj(i0).Gb.rW = BinReader.ReadSingle()
                        s.Obj(i0).Gb.rX = BinReader.ReadSingle()
                        s.Obj(i0).Gb.rY = BinReader.ReadSingle()
                        s.Obj(i0).Gb.rZ = BinReader.ReadSingle()
                        s.Obj(i0).Metka = BinReader.ReadByte()
                        s.Obj(i0).Dl_Im = BinReader.ReadByte()
                        s.Obj(i0).Imya = System.Text.Encoding.Default.GetString(BinReader.ReadBytes(s.Obj(i0).Dl_Im))
                        s.Obj(i0).Dl_Im_2 = BinReader.ReadByte()
                        s.Obj(i0).Imya2 = System.Text.Encoding.Default.GetString(BinReader.ReadBytes(s.Obj(i0).Dl_Im_2))
                        ' The DUM box of six Singles ends this object's bytes.
                        s.Obj(i0).DUM.minX = BinReader.ReadSingle()
                        s.Obj(i0).DUM.minY = BinReader.ReadSingle()
                        s.Obj(i0).DUM.minZ = BinReader.ReadSingle()
                        s.Obj(i0).DUM.maxX = BinReader.ReadSingle()
                        s.Obj(i0).DUM.maxY = BinReader.ReadSingle()
                        s.Obj(i0).DUM.maxZ = BinReader.ReadSingle()

                    ElseIf s.Obj(i0).Flag1 = 5 Then

                        ' Flag1 = 5: the LIGHT payload, which likewise has no Flag2 to Flag4 bytes
                        ' before the GeneralBlock.
                        s.Obj(i0).Gb.Nomer = BinReader.ReadInt16()
                        s.Obj(i0).Gb.X = BinReader.ReadSingle()
                        s.Obj(i0).Gb.Y = BinReader.ReadSingle()
                        s.Obj(i0).Gb.Z = BinReader.ReadSingle()
                        s.Obj(i0).Gb.scaleX = BinReader.ReadSingle()
                        s.Obj(i0).Gb.scaleY = BinReader.ReadSingle()
                        s.Obj(i0).Gb.scaleZ = BinReader.ReadSingle()
                        s.Obj(i0).Gb.rW = BinReader.ReadSingle()
                        s.Obj(i0).Gb.rX = BinReader.ReadSingle()
                        s.Obj(i0).Gb.rY = BinReader.ReadSingle()
                        s.Obj(i0).Gb.rZ = BinReader.ReadSingle()
                        s.Obj(i0).Metka = BinReader.ReadByte()
                        s.Obj(i0).Dl_Im = BinReader.ReadByte()
                        s.Obj(i0).Imya = System.Text.Encoding.Default.GetString(BinReader.ReadBytes(s.Obj(i0).Dl_Im))
                        s.Obj(i0).Dl_Im_2 = BinReader.ReadByte()
                        s.Obj(i0).Imya2 = System.Text.Encoding.Default.GetString(BinReader.ReadBytes(s.Obj(i0).Dl_Im_2))
                        ' b8 gets nine slots and eight bytes are read into indexes 0 to 7.
                        ReDim s.Obj(i0).LIGHT.b8(8)
                        For i2 = 0 To 7
                            s.Obj(i0).LIGHT.b8(i2) = BinReader.ReadByte()
                        Next
                        s.Obj(i0).LIGHT.kolv_versh = BinReader.ReadInt32()
                        s.Obj(i0).LIGHT.kolv_face = BinReader.ReadInt32()
                        ' Same guard as in ZERK: each block is checked against the bytes remaining
                        ' before the vertices are read.
                        CheckCount(FS, s.Obj(i0).LIGHT.kolv_versh, 12)
                        CheckCount(FS, s.Obj(i0).LIGHT.kolv_face, 6)
                        ReDim s.Obj(i0).LIGHT.vershini(s.Obj(i0).LIGHT.kolv_versh)
                        ReDim s.Obj(i0).LIGHT.faces(s.Obj(i0).LIGHT.kolv_face)
                        ' Only X, Y and Z are read, 12 bytes per vertex, as for ZERK.
                        For i1 = 0 To (s.Obj(i0).LIGHT.kolv_versh - 1)
                            s.Obj(i0).LIGHT.vershini(i1).X = BinReader.ReadSingle()
                            s.Obj(i0).LIGHT.vershini(i1).Y = BinReader.ReadSingle()
                            s.Obj(i0).LIGHT.vershini(i1).Z = BinReader.ReadSingle()
                        Next
                        For i1 = 0 To (s.Obj(i0).LIGHT.kolv_face - 1)
                            s.Obj(i0).LIGHT.faces(i1).v1 = BinReader.ReadInt16()
                            s.Obj(i0).LIGHT.faces(i1).v2 = BinReader.ReadInt16()
                            s.Obj(i0).LIGHT.faces(i1).v3 = BinReader.ReadInt16()
                        Next
                        ' The bounding box comes after the face list, unlike DUM where it is the
                        ' whole payload.
                        s.Obj(i0).LIGHT.minX = BinReader.ReadSingle()
                        s.Obj(i0).LIGHT.minY = BinReader.ReadSingle()
                        s.Obj(i0).LIGHT.minZ = BinReader.ReadSingle()
                        s.Obj(i0).LIGHT.maxX = BinReader.ReadSingle()
                        s.Obj(i0).LIGHT.maxY = BinReader.ReadSingle()
                        s.Obj(i0).LIGHT.maxZ = BinReader.ReadSingle()
                        ' Window count is one byte; with zero, the okna array still gets one
                        ' default slot and no window bytes are read.
                        s.Obj(i0).LIGHT.kolv_okon = BinReader.ReadByte()
                        ReDim s.Obj(i0).LIGHT.okna(s.Obj(i0).LIGHT.kolv_okon)
                        If s.Obj(i0).LIGHT.kolv_okon > 0 Then
                            For i1 = 0 To (s.Obj(i0).LIGHT.kolv_okon - 1)
                                ' Each window record is 2 + 7 + 20 bytes plus 12 bytes for each of
                                ' its kolv_tochek points.
                                s.Obj(i0).LIGHT.okna(i1).kolv_tochek = BinReader.ReadByte()
                                s.Obj(i0).LIGHT.okna(i1).xz1 = BinReader.ReadByte()
                                ' b7 gets eight slots and seven bytes are read into indexes 0 to
                                ' 6.
                                ReDim s.Obj(i0).LIGHT.okna(i1).b7(7)
                                For i2 = 0 To 6
                                    s.Obj(i0).LIGHT.okna(i1).b7(i2) = BinReader.ReadByte()
                                Next
                                s.Obj(i0).LIGHT.okna(i1).rW = BinReader.ReadSingle()
                                s.Obj(i0).LIGHT.okna(i1).rX = BinReader.ReadSingle()
                                s.Obj(i0).LIGHT.okna(i1).rY = BinReader.ReadSingle()
                                s.Obj(i0).LIGHT.okna(i1).rZ = BinReader.ReadSingle()
                                s.Obj(i0).LIGHT.okna(i1).F = BinReader.ReadSingle()
                                ' The point count read at the start of this window sizes this
                                ' array; each point fills X, Y and Z only.
                                ReDim s.Obj(i0).LIGHT.okna(i1).krainie_tochki(s.Obj(i0).LIGHT.okna(i1).kolv_tochek)
                                For iTch As Integer = 0 To (s.Obj(i0).LIGHT.okna(i1).kolv_tochek - 1)
                                    s.Obj(i0).LIGHT.okna(i1).krainie_tochki(iTch).X = BinReader.ReadSingle()
                                    s.Obj(i0).LIGHT.okna(i1).krainie_tochki(iTch).Y = BinReader.ReadSingle()
                                    s.Obj(i0).LIGHT.okna(i1).krainie_tochki(iTch).Z = BinReader.ReadSingle()
                                Next
                            Next
                        End If

                    Else
                        ' Unknown Flag1: reported with its hex value and the stream position, then
                        ' the read stops exactly as for an unknown Flag2, returning False without
                        ' setting File.
                        MsgBox("Метка 1: hex(" & Hex(s.Obj(i0).Flag1) & "). Позиция: " & FS.Position, MsgBoxStyle.OkOnly, "Неизвестная метка.")
                        FS.Close()
                        GoTo Hell_Out
                    End If
                Next
                ' File is assigned only here, once every object has been read, so a failed or
                ' aborted read never hands the caller a partial result; bit, however, already
                ' holds this file's texture bits.
                File = s
                Return True
            Finally
                ' Runs on a normal return, on an exception and on the GoTo exit; in the abort
                ' paths the stream was already closed, and disposing it again has no further
                ' effect.
                If Not FS Is Nothing Then
                    FS.Dispose()
                End If
            End Try
        Else
            ' A missing file returns False before anything is opened, so neither File nor bit is
            ' changed.
            Return False
        End If
' Reached only through the GoTo after an unknown flag; control leaves the function here without a
' Return, so it returns False.
Hell_Out:
    End Function
End Module
