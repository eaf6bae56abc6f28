Imports Xunit
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the FF form as a user would, with Answers closing each modal window, and rereads the file
''' from disk after each click to show that every edit is written straight into the file. The form
''' works on module-level state such as DS_res and X, so the assembly runs these tests one at a
''' time.
''' </summary>
Public Class JobTests
    ' Открывает файл через меню «Открыть», отвечая диалогу путём к файлу.
    Private Function Opened(ByVal path As String) As FF
        Dim f As New FF
        f.Show()
        ' Answers has to be running before the click, since the open dialog is modal and
        ' PerformClick returns only after the timer has answered it.
        Using New Answers(path)
            f.ОткрытьToolStripMenuItem.PerformClick()
        End Using
        Return f
    End Function

    Private Function Reread(ByVal path As String) As _4DS_READER.FileData4DS
        Dim d As New _4DS_READER.FileData4DS
        Assert.True(ReadFile4DS(path, d))
        Return d
    End Function

    <Fact>
    Sub FormStartsAndLoadsTemplate()
        Using f As New FF
            f.Show()
            Assert.Equal(".:: def2bbrd 0.5 ::.", f.Text)
            ' The form loads the resbbrd template into DS_res on start, and DEF_to_BBRD later
            ' copies its xb and xi.
            Assert.Equal("resbbrd", DS_res.Obj(0).Imya)
            Assert.Equal(CByte(1), DS_res.Obj(0).BBRD.xb)
        End Using
    End Sub

    <Fact>
    Sub ConvertsMeshToBillboardAndBack()
        Dim b As New Build4DS(0)
        b.W.Write(CShort(1))
        b.Obj(1, 0, "tree", "")
        b.Mesh(0, 1)
        Dim path = b.Save()
        Dim original = IO.File.ReadAllBytes(path)
        Using f = Opened(path)
            f.rb6.PerformClick()
            Dim d = Reread(path)
            Assert.Equal(CByte(4), d.Obj(0).Flag2)
            Assert.Equal(DS_res.Obj(0).BBRD.xb, d.Obj(0).BBRD.xb)
            Assert.Equal(DS_res.Obj(0).BBRD.xi, d.Obj(0).BBRD.xi)
            ' Mesh(0, 1) writes the level 1 vertex values 1 to 24, eight Singles per vertex, so 9
            ' is the first value of vertex 1 and shows the geometry passed over unchanged.
            Assert.Equal(CShort(2), d.Obj(0).BBRD.Geometry.gFace(0).Face(0).v3)
            Assert.Equal(9.0F, d.Obj(0).BBRD.Geometry.Vertex(1).X)
            f.rb1.PerformClick()
            ' BBRD_to_DEF restores Flag2 0 and the same geometry, so the file must equal the
            ' original byte for byte.
            Assert.Equal(original, IO.File.ReadAllBytes(path))
        End Using
    End Sub

    <Fact>
    Sub OpensAndListsObjects()
        Dim path = Build4DS.AllKinds()
        Using f = Opened(path)
            Assert.Equal({"oak01.far", "oak02", "bush", "dum", "sun", "mir", "sector"}, f.ListBox1.Items.Cast(Of String)())
            Assert.Equal(0, f.ListBox1.SelectedIndex)
            Assert.Equal(path, f.fn.Text)

            ' Отмена в диалоге оставляет открытый файл, и правка пишется в него.
            Using New Answers({Nothing})
                f.ОткрытьToolStripMenuItem.PerformClick()
            End Using
            f.rb6.PerformClick()
            Assert.Equal(CByte(4), Reread(path).Obj(0).Flag2)
            Assert.Equal(path, f.fn.Text)
        End Using
    End Sub

    <Fact>
    Sub SelectingShowsKindAndScaleWithoutConverting()
        Dim path = Build4DS.AllKinds()
        Dim original = IO.File.ReadAllBytes(path)
        Using f = Opened(path)
            ' Expected kind for each object in AllKinds order: two standard meshes, the billboard
            ' bush, then the dummy, glow, mirror and sector.
            Dim kinds = {f.rb1, f.rb1, f.rb6, f.rb2, f.rb3, f.rb4, f.rb5}
            For i = 0 To 6
                f.ListBox1.SelectedIndex = i
                Assert.True(kinds(i).Checked, "object " & i)
                Assert.Equal(i <= 2, f.gb1.Enabled)
                ' Only the three meshes enable the scale group, and the scale 1.23456 from
                ' Build4DS.Obj is shown rounded to three decimals.
                If i <= 2 Then Assert.Equal({"1.235", "2", "0.5"}, {f.st1.Text, f.st2.Text, f.st3.Text})
            Next
        End Using
        Assert.Equal(original, IO.File.ReadAllBytes(path))
    End Sub

    <Fact>
    Sub RenamesNameAndSubtype()
        Dim path = Build4DS.AllKinds()
        Using f = Opened(path)
            Using New Answers("pine7", "near")
                f.rename.PerformClick()
            End Using
            Dim o = Reread(path).Obj(0)
            Assert.Equal({"pine7", "near"}, {o.Imya, o.Imya2})
            Assert.Equal({5, 4}, {CInt(o.Dl_Im), CInt(o.Dl_Im_2)})
            Assert.Equal("pine7.near", f.ListBox1.Items(0))

            ' Пустое имя и отмена в окне подтипа оставляют имя и подтип.
            Using New Answers("", Nothing)
                ' An empty name keeps the old name, and a cancelled subtype window keeps the
                ' subtype together with its stored length 4.
                f.rename.PerformClick()
            End Using
            o = Reread(path).Obj(0)
            Assert.Equal({"pine7", "near"}, {o.Imya, o.Imya2})
            Assert.Equal(CByte(4), o.Dl_Im_2)
            Assert.Equal("pine7.near", f.ListBox1.Items(0))

            ' У объекта без подтипа подтип добавляется.
            f.ListBox1.SelectedIndex = 3
            Using New Answers("", "box")
                f.rename.PerformClick()
            End Using
            Assert.Equal("box", Reread(path).Obj(3).Imya2)
            Assert.Equal("dum.box", f.ListBox1.Items(3))
        End Using
    End Sub

    <Fact>
    Sub ChangesScaleOfSelectedObjectOnly()
        Dim path = Build4DS.AllKinds()
        Using f = Opened(path)
            f.st1.Text = "2.5" : f.st2.Text = "-3" : f.st3.Text = "1.23456"
            f.Button2.PerformClick()
            Dim d = Reread(path)
            ' The minus sign of -3 is dropped, and 1.23456 is saved rounded to 1.235.
            Assert.Equal({2.5F, 3.0F, 1.235F}, {d.Obj(0).Gb.scaleX, d.Obj(0).Gb.scaleY, d.Obj(0).Gb.scaleZ})

            ' После сохранения правка снова идёт в выбранный объект.
            f.st1.Text = "7"
            f.Button2.PerformClick()
            d = Reread(path)
            Assert.Equal(7.0F, d.Obj(0).Gb.scaleX)
            ' Object 1 still has its scale from Build4DS, so saving touched only the selected
            ' object.
            Assert.Equal(1.23456F, d.Obj(1).Gb.scaleX)

            Dim saved = IO.File.ReadAllBytes(path)
            f.st1.Text = "abc"
            Using a As New Answers()
                f.Button2.PerformClick()
                Assert.Equal({"MessageBoxForm"}, a.Seen)
            End Using
            ' Text that is not a number shows one message box and leaves the file as it was.
            Assert.Equal(saved, IO.File.ReadAllBytes(path))
        End Using
    End Sub

    <Fact>
    Sub SearchFindsNextMatchAndWraps()
        Using f = Opened(Build4DS.AllKinds())
            f.poisk.Text = "OAK"
            Dim found As New List(Of Integer)
            For i = 1 To 3
                f.Button1.PerformClick()
                found.Add(f.ListBox1.SelectedIndex)
            Next
            ' Search ignores case and starts after the current selection 0, so it finds oak02 at
            ' 1, wraps to oak01 at 0, then comes back to 1.
            Assert.Equal({1, 0, 1}, found)
        End Using
    End Sub
End Class
