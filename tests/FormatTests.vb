Imports Xunit

''' <summary>
''' Checks that ReadFile4DS and Write4DS agree with the layout Build4DS writes. A file with every
''' object kind must come back byte for byte, both with two glow sectors and with none. A failed
''' read must leave the data loaded earlier untouched.
''' </summary>
Public Class FormatTests
    <Fact>
    Sub WriteGivesBackEveryObjectKindByteForByte()
        For Each path In {Build4DS.AllKinds(), Build4DS.AllKinds(0)}
            Dim d As New _4DS_READER.FileData4DS
            Assert.True(ReadFile4DS(path, d))
            Dim copy = IO.Path.GetTempFileName()
            Assert.True(Write4DS(copy, d, True))
            Assert.Equal(IO.File.ReadAllBytes(path), IO.File.ReadAllBytes(copy))
        Next
    End Sub

    <Fact>
    Sub ReadFailsAndKeepsDataForMissingFileAndUnknownTags()
        Dim d As New _4DS_READER.FileData4DS
        Assert.True(ReadFile4DS(Build4DS.AllKinds(), d))
        Assert.False(ReadFile4DS(IO.Path.Combine(IO.Path.GetTempPath(), "missing.4ds"), d))
        ' Each pair is an object type and, for type 1, a visual type that the reader rejects with
        ' exactly one message box.
        For Each tags In {New Byte() {9, 0}, New Byte() {1, 3}}
            Dim b As New Build4DS(0)
            b.W.Write(CShort(1))
            b.Obj(tags(0), tags(1), "bad", "")
            Using a As New Answers()
                Assert.False(ReadFile4DS(b.Save(), d))
                Assert.Equal({"MessageBoxForm"}, a.Seen)
            End Using
        Next
        Assert.Equal(CShort(7), d.obKolv)
        Assert.Equal("oak01", d.Obj(0).Imya)
    End Sub
End Class
