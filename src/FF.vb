''' <summary>
''' A Windows form for editing a 4DS model: it reads the file into the shared DS, lists its objects,
''' and writes the whole DS back to the opened file after each edit. Opening a file fills ListBox1
''' and selects the first item. Each selection stores the index in the shared X, and radio() then
''' sets the radio buttons, scale fields and rename button for that object's Flag1/Flag2 kind.
''' Checking rb1 or rb6 calls SAVE_FILE, which calls BBRD_to_DEF or DEF_to_BBRD and saves. Renaming,
''' applying scale and the substring search also work on the item at X.
''' </summary>
Public Class FF
    Dim s As String           'временный tmp
    ''' <summary>
    ''' Index of the last search hit; the next search starts just after it, and 0 makes the search
    ''' start over from the top.
    ''' </summary>
    Dim iB As Integer = 0     'загрузка позиции из прошлого поиска
#Region "Цвета фона Листбокс"
    Private Sub radio_noact()
        rb1.Enabled = False
        rb2.Enabled = False
        rb3.Enabled = False
        rb4.Enabled = False
        rb5.Enabled = False
        rb6.Enabled = False
        rename.Enabled = False
    End Sub

    Private Sub radio_act()
        rb1.Enabled = True
        rb2.Enabled = True
        rb3.Enabled = True
        rb4.Enabled = True
        rb5.Enabled = True
        rb6.Enabled = True
        rename.Enabled = True
    End Sub

    Private Sub SAVE_FILE()
        ' A save runs only when the checked button differs from the object's current kind, so the
        ' Checked changes that radio() makes on selection write nothing.
        If rb1.Checked = True And DS.Obj(X).Flag1 = 1 And DS.Obj(X).Flag2 = 4 Then
            BBRD_to_DEF()
            save4dsfile()
        End If

        If rb6.Checked = True And DS.Obj(X).Flag1 = 1 And DS.Obj(X).Flag2 = 0 Then
            DEF_to_BBRD()
            save4dsfile()
        End If
    End Sub
#End Region
#Region "Открылось 4ds"
    Sub gruz()
        'перед новым открытием чистим все
        ListBox1.Items.Clear()
        ' Each entry is the name, plus "." and Imya2 when Dl_Im_2 > 0; for example, "lamp" with
        ' subtype "big" shows as "lamp.big".
        For i = 0 To DS.obKolv - 1
            ' Reset on every pass so one object's suffix is not added to the next name.
            s = ""
            If DS.Obj(i).Dl_Im_2 > 0 Then s = "." & DS.Obj(i).Imya2
            ListBox1.Items.Add(DS.Obj(i).Imya & s)
        Next
        'active save in file
        save_but.Enabled = True
    End Sub
#End Region
#Region "SELECT ListBox1"
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        ' X must be set before radio(), because radio() reads the scale values through X.
        X = ListBox1.SelectedIndex   'save in public
        radio()
    End Sub

    Private Sub radio()
        Dim ind As Integer = ListBox1.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected, and then the controls are left as they
        ' are.
        If ListBox1.SelectedIndex >= 0 Then

            ' The size box starts disabled and the fields empty; only the Flag2 0 and 4 kinds turn
            ' them back on.
            gb1.Enabled = False     'old delete size
            st1.Text = "" : st2.Text = "" : st3.Text = ""

            If DS.Obj(ind).Flag1 = 1 Then

                ' Only this branch and the Flag2 = 4 branch leave both rb1 and rb6 enabled, so
                ' only these two kinds can be switched.
                If DS.Obj(ind).Flag2 = 0 Then  'def sphere
                    radio_noact()
                    rb1.Checked = True
                    rb1.Enabled = True
                    rb6.Enabled = True
                    gb1.Enabled = True

                    ' Rounded for display to three decimals, for example 1.23456 becomes 1.235.
                    st1.Text = Math.Round(DS.Obj(X).Gb.scaleX, 3)
                    st2.Text = Math.Round(DS.Obj(X).Gb.scaleY, 3)
                    st3.Text = Math.Round(DS.Obj(X).Gb.scaleZ, 3)
                    'rename
                    rename.Enabled = True

                ElseIf DS.Obj(ind).Flag2 = 6 Then 'def Glow
                    ' Glow, mirror and light kinds get the matching button checked, then every
                    ' control is disabled, rename included.
                    rb3.Checked = True
                    radio_noact()

                ElseIf DS.Obj(ind).Flag2 = 8 Then 'def mirror
                    rb4.Checked = True
                    radio_noact()

                ElseIf DS.Obj(ind).Flag2 = 4 Then 'bbrd sphere
                    radio_noact()
                    rb6.Checked = True
                    'rename
                    rb1.Enabled = True
                    rb6.Enabled = True
                    rename.Enabled = True
                    gb1.Enabled = True
                    'get size
                    st1.Text = Math.Round(DS.Obj(X).Gb.scaleX, 3)
                    st2.Text = Math.Round(DS.Obj(X).Gb.scaleY, 3)
                    st3.Text = Math.Round(DS.Obj(X).Gb.scaleZ, 3)

                End If

            ElseIf DS.Obj(ind).Flag1 = 6 Then 'dummy
                ' Dummies can only be renamed.
                rb2.Checked = True
                radio_noact()
                rename.Enabled = True

            ElseIf DS.Obj(ind).Flag1 = 5 Then 'light sector
                rb5.Checked = True
                radio_noact()
            End If
        End If
    End Sub

    Private Sub save4dsfile()
        ' Writes all of DS to the file chosen in the open dialog.
        Call Write4DS(opFile.FileName, DS, True)
    End Sub
#End Region
#Region "Программа"
    Private Sub FF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PROGA = ".:: def2bbrd 0.5 ::."
        DATA = "15.08.2010"
        Me.Text = PROGA
        radio_noact()    'radio not active
        ' Reads the resource model into DS_res when the form starts, before any file is opened.
        Call Load_res()
    End Sub


    Private Sub ОткрытьToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ОткрытьToolStripMenuItem.Click
        ' Cancelling the dialog loads nothing and keeps the opened file's name for the saves.
        opFile.Filter = "*.4ds|*.4ds"
        If opFile.ShowDialog() = DialogResult.OK Then
            ReadFile4DS(opFile.FileName, DS)
            Call gruz()
            'selected & active
            If ListBox1.Items.Count > 0 Then
                ' Setting the index raises SelectedIndexChanged, which sets X and the controls.
                ListBox1.SelectedIndex = 0
            End If
            'file name
            fn.Text = opFile.FileName
        End If

    End Sub

#Region "Вызовы"
    Private Sub ОПрограммеToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ОПрограммеToolStripMenuItem.Click
        MsgBox(PROGA & vbLf & vbCr & "Помощь в создании программы: Ivan, Petr" & vbLf & vbCr & "Sergey, " & DATA & ", sergey@mail.example", MsgBoxStyle.Information, "О программе.")
    End Sub

    Private Sub rename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rename.Click
        Dim s As String
        ' InputBox returns "" on Cancel, and an empty entry keeps the old name.
        s = InputBox("Введите имя №1", "Изменение имени.", DS.Obj(X).Imya)

        If Len(s) > 0 Then    'переименовать имя
            ListBox1.Items(X) = s
            ' Dl_Im stays equal to the length of Imya.
            DS.Obj(X).Dl_Im = Len(s)
            DS.Obj(X).Imya = s
            ' селектинг из за было пустое полгена и не мог изменить имя объекта
            ListBox1.SelectedIndex = X
        End If

        ' Dl_Im_2 takes the entered length even when it is 0; a non-empty subtype is added, saved,
        ' and the method returns so the edit prompt below does not follow.
        If DS.Obj(X).Dl_Im_2 = 0 Then    'добавить имя №2
            s = InputBox("Введите подтип", "Изменение подтипа", "")
            DS.Obj(X).Dl_Im_2 = Len(s)
            If Len(s) > 0 Then
                DS.Obj(X).Imya2 = s
                ListBox1.Items(X) = ListBox1.Items(X) & "." & s
                save4dsfile()
                Exit Sub
            End If
        End If

        If DS.Obj(X).Dl_Im_2 > 0 Then   'изменить имя №2
            s = InputBox("Введите подтип", "Изменение подтипа", DS.Obj(X).Imya2)
            ' An empty or cancelled entry keeps the subtype.
            If Len(s) > 0 Then
                DS.Obj(X).Dl_Im_2 = Len(s)
                DS.Obj(X).Imya2 = s
                ListBox1.Items(X) = DS.Obj(X).Imya & "." & s
            Else
                ' The list item is rebuilt because it may have been replaced above by the bare
                ' name, which drops the suffix.
                ListBox1.Items(X) = DS.Obj(X).Imya & "." & DS.Obj(X).Imya2
            End If
        End If
        'change in file
        save4dsfile()
    End Sub


#End Region
#End Region

#Region "Radio Conversy"
    Private Sub rb1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb1.CheckedChanged
        ' CheckedChanged fires on both check and uncheck; SAVE_FILE reads the Checked states to
        ' decide.
        Call SAVE_FILE()
    End Sub

    Private Sub rb6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb6.CheckedChanged
        Call SAVE_FILE()
    End Sub
#End Region
#Region "Поиск по подстроке"
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim i, ii As Integer
        If ListBox1.Items.Count > 0 And Len(poisk.Text) > 0 Then
            ' The search moves forward from the item after the last hit; when iB is on the last
            ' item, it starts over from the top instead.
            If iB >= 0 And iB < ListBox1.Items.Count - 1 Then 'поиск в право
                iB = iB + 1
                For ii = iB To ListBox1.Items.Count - 1
                    If InStr(ListBox1.Items(ii), poisk.Text, CompareMethod.Text) > 0 Then
                        ListBox1.SelectedIndex = ii
                        iB = ii
                        Exit For
                    End If
                    ' Reaching the end with no match sets iB to 0 so the loop below searches from
                    ' the top. For example, with 5 items, iB = 2 and a match only at 0, indexes 3
                    ' to 4 fail, iB becomes 0, and item 0 is selected.
                    If ii = ListBox1.Items.Count - 1 Then iB = 0 'последний элемент сбросить
                Next
            Else
                iB = 0 'дошли до конца - искать с начала
            End If

            ' After a forward hit iB is at least 1, so this loop runs only for a start-over
            ' search.
            If iB = 0 Then
                For i = iB To ListBox1.Items.Count - 1
                    If InStr(ListBox1.Items(i), poisk.Text, CompareMethod.Text) > 0 Then
                        ListBox1.SelectedIndex = i
                        iB = i
                        Exit For
                    End If
                Next
            Else
                'nothing
            End If
        End If
    End Sub
#End Region

    Private Sub Load_res()
        Dim name_res_file As String ' resurs
        Dim ab() As Byte
        'ЗАГРУЗКА Временных файлов
        name_res_file = "resbbrd.tmp"
        ' The resource bytes go to a temporary file in the current directory, because ReadFile4DS
        ' reads from a path; the file is deleted after loading.
        ab = My.Resources.ttr
        Call WriteFile(name_res_file, ab, True)
        Call ReadFile4DS(name_res_file, DS_res)
        My.Computer.FileSystem.DeleteFile(name_res_file)
    End Sub

    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ind As Integer = ListBox1.SelectedIndex
        If ListBox1.SelectedIndex >= 0 Then
            If DS.Obj(ind).Flag1 = 1 Then
                If DS.Obj(ind).Flag2 = 4 Then
                    MsgBox(1)
                End If
            End If
        End If
    End Sub

    Private Sub save_but_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles save_but.Click
        save4dsfile()
    End Sub
    'ЭКСПЕРИМЕНТ
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error GoTo Err_Btn
        ' CType uses the current culture's decimal separator, and any conversion error jumps to
        ' the message. Abs turns negative input positive, for example -1.2345 becomes 1.235.
        DS.Obj(X).Gb.scaleX = Math.Round(Math.Abs(CType(st1.Text, Single)), 3)
        DS.Obj(X).Gb.scaleY = Math.Round(Math.Abs(CType(st2.Text, Single)), 3)
        DS.Obj(X).Gb.scaleZ = Math.Round(Math.Abs(CType(st3.Text, Single)), 3)
        'change size obj in 4ds file
        save4dsfile()
        Exit Sub
Err_Btn:
        MsgBox("Неправильный разделитель дробной части")
    End Sub
End Class
