Imports _0_ГЛР_ОИП_24

''' <summary>
''' Shares the xUnit collection with ДанныеTests, so these tests run one at a time. They all use the
''' same module globals, open forms, queued answers and database files, and Запустить resets all of
''' these.
''' </summary>
<Collection("Программа")>
Public Class ГлавнаяTests

    <Fact>
    Public Sub Старт_ОткрываетГлавнуюСоСпискамиИЗапертымиПанелями()
        ' Запустить copies fresh databases over the working ones, empties the output folders and
        ' shows frmMain. Before an organization is confirmed, only the confirm button is usable
        ' and the later panel stays locked.
        Dim frm = Запустить("9")
        Assert.Equal("9-ГЛР_3.0 - Главная", frm.Text)
        Assert.Equal("«Использование лесов»", frm.lbl_ПолноеНазвание.Text)
        Assert.Equal(3, frm.cmbox_СубъектРФ.Items.Count)
        Assert.Equal("(Все)", frm.cmbox_Лесничество.Text)
        Assert.Equal(6, frm.cmbox_ПериодОтчета.Items.Count)
        Assert.True(frm.btn_Подтвердить.Enabled)
        Assert.False(frm.Panel_2_ВыборБДОИП24.Enabled)
    End Sub

    <Fact>
    Public Sub Старт_ВариантООПТ_ОткрываетСвоюБазу()
        ' The variant changes the database path that Запустить builds. Form "9", separator "_" and
        ' variant "ООПТ" give "{0}\БД_9_ГЛР_ООПТ_3.0.mdb".
        Dim frm = Запустить("9", "ООПТ")
        Assert.Equal("9-ГЛР_ООПТ_3.0 - Главная", frm.Text)
        Assert.Equal("ООПТ", frm.lbl_LesnName.Text)
        Assert.EndsWith("БД_9_ГЛР_ООПТ_3.0.mdb", strBD)
    End Sub

    <Fact>
    Public Sub Подтвердить_ПишетВходЗапираетСпискиИОткрываетПанели()
        Dim frm = Запустить("9")
        Подтвердить(frm, "50", "02")
        ' Запрос reads the program's database directly through SQLite, so this checks what was
        ' stored, not what the form shows.
        Assert.Equal("50|02", String.Join("|", Запрос("SELECT КодСубъектаРФ, КодЛесничества FROM Вход").Rows(0).ItemArray))
        Assert.False(frm.cmbox_СубъектРФ.Enabled)
        Assert.True(frm.Panel_2_ВыборБДОИП24.Enabled)
        Assert.True(frm.btn_Контроль.Enabled)

        ' Открыть closes every form and shows frmMain again on the same database. The assertions
        ' below check that the confirmed choice is read back from Вход and that the lists stay
        ' locked.
        frm = Открыть()
        Assert.Equal("Московская область", frm.cmbox_СубъектРФ.Text)
        Assert.Equal("Клинское", frm.cmbox_Лесничество.Text)
        Assert.False(frm.cmbox_Лесничество.Enabled)
        Assert.True(frm.btn_Изменить.Enabled)
    End Sub

    <Fact>
    Public Sub Подтвердить_Все_ПишетЗвёздочку_БезСубъекта_НичегоНеПишет()
        Dim frm = Запустить("9")
        Ответить(Sub() frm.cmbox_СубъектРФ.SelectedIndex = -1)
        frm.btn_Подтвердить.PerformClick()
        Assert.Equal(0, Запрос("SELECT * FROM Вход").Rows.Count)

        Подтвердить(frm, "29", "*")
        ' Choosing «(Все)» stores the literal code "*" instead of a single forest district code.
        Assert.Equal("*", Запрос("SELECT КодЛесничества FROM Вход").Rows(0)(0))
        frm = Открыть()
        Assert.Equal("(Все)", frm.cmbox_Лесничество.Text)
        Assert.Equal(3, frm.cmbox_Лесничество.Items.Count)
    End Sub

    <Fact>
    Public Sub Изменить_ДаОчищаетВсё_НетНичегоНеМеняет()
        Dim frm = Запустить("9")
        Подтвердить(frm, "50", "01")
        Запрос("INSERT INTO ПериодОтчета VALUES ('2025-07-01 00:00:00'); INSERT INTO Данные_9ГЛР (КодСубъектаРФ, КодЛесничества, КодВидПраваПользования, Древесина) VALUES ('50', '01', '1', 5); INSERT INTO Данные_17ГЛР (КодСубъектаРФ, КодЛесничества, КодТипаДороги) VALUES ('50', '01', '01')")

        Ответить(Sub() frm.btn_Изменить.PerformClick(), DialogResult.No)
        ' Answering No to the confirmation must leave the stored organization and the locked lists
        ' untouched.
        Assert.Equal(1, Запрос("SELECT * FROM Вход").Rows.Count)
        Assert.False(frm.cmbox_СубъектРФ.Enabled)

        ' The answers go to the boxes in order: Yes to the confirmation, OK to the message that
        ' follows. Ответить fails if either answer is left unused, and msgs(1) is the second
        ' message captured.
        Dim msgs = Ответить(Sub() frm.btn_Изменить.PerformClick(), DialogResult.Yes, DialogResult.OK)
        Assert.Contains("Программа готова к настройке организации.", msgs(1))
        For Each table As String In {"Вход", "ПериодОтчета", "Данные_9ГЛР", "Данные_17ГЛР"}
            Assert.Equal(0, Запрос("SELECT * FROM " & table).Rows.Count)
        Next
        Assert.True(frm.cmbox_СубъектРФ.Enabled)
        Assert.Equal(3, frm.cmbox_СубъектРФ.Items.Count)
    End Sub

    <Fact>
    Public Sub ОчиститьБД_ОчищаетДанные_ВходИПериодОстаются()
        Dim frm = Запустить("9")
        Подтвердить(frm, "50", "01")
        Запрос("INSERT INTO ПериодОтчета VALUES ('2025-07-01 00:00:00'); INSERT INTO Данные_9ГЛР (КодСубъектаРФ, КодЛесничества, КодВидПраваПользования, Древесина) VALUES ('50', '01', '1', 5)")
        Dim msgs = Ответить(Sub() frm.btn_ОчиститьВсе.PerformClick(), DialogResult.Yes, DialogResult.OK)
        Assert.Contains("Данные очищены", msgs(1))
        Assert.Equal(0, Запрос("SELECT * FROM Данные_9ГЛР").Rows.Count)
        ' Clearing data empties the data tables only. The confirmed organization and the reporting
        ' period survive, unlike Изменить above.
        Assert.Equal(1, Запрос("SELECT * FROM Вход").Rows.Count)
        Assert.Equal(1, Запрос("SELECT * FROM ПериодОтчета").Rows.Count)
    End Sub

    <Fact>
    Public Sub ПериодОтчета_ХранитсяБезПерестановкиДняИМесяца()
        Dim frm = Запустить("9")
        Подтвердить(frm, "50", "01")
        frm.cmbox_ПериодОтчета.SelectedIndex = 1
        ' Setting SelectedIndex in code does not raise SelectionChangeCommitted, which WinForms
        ' raises only for a user's choice. The protected OnSelectionChangeCommitted is therefore
        ' invoked through reflection so the program's handler runs as it would for a real pick.
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(frm.cmbox_ПериодОтчета, {EventArgs.Empty})
        ' The stored text must be year-month-day with month 03 and day 05. The ru-RU display
        ' "05.03.2025" reads day first, so a swap would store "2025-05-03".
        Assert.Equal("2025-03-05 00:00:00", Запрос("SELECT CAST(ДатаОтчета AS TEXT) FROM ПериодОтчета").Rows(0)(0))
        frm = Открыть()
        Assert.Equal("05.03.2025", frm.cmbox_ПериодОтчета.Text)
    End Sub

    <Fact>
    Public Sub Папки_ОткрываютсяНаРабочемСтоле_НетПапки_Сообщение()
        Dim frm = Запустить("9")
        Подтвердить(frm, "50", "01")
        ' xdg-open is replaced by a script that appends its first argument to открытые.txt. Each
        ' click should therefore add one folder path to that file.
        frm.Button1.PerformClick()
        frm.Button2.PerformClick()
        frm.Button3.PerformClick()
        ' The script runs in separate processes, so the test waits before reading the file they
        ' write.
        Threading.Thread.Sleep(1500)
        Dim opened = IO.File.ReadAllLines(Открытые)
        Assert.Equal(3, opened.Length)
        Assert.EndsWith("Выходные_документы", opened.First(Function(l) l.Contains("Выходные")))
        Assert.Contains(opened, Function(l) l.EndsWith("Загрузка"))
        Assert.Contains(opened, Function(l) l.EndsWith("АрхивыДляПересылки"))

        ' Запустить created this folder empty. Removing it makes the Загрузка button take its
        ' missing-folder path.
        IO.Directory.Delete(IO.Path.Combine(Папка, "Загрузка"))
        Dim msgs = Ответить(Sub() frm.Button2.PerformClick())
        Assert.Contains("Не существует папки", msgs.Single())
    End Sub

    <Fact>
    Public Sub Выход_ПересчитываетИтогиУдаляетПротоколСжимаетБазу()
        Dim frm = Запустить("17")
        Подтвердить(frm, "50", "01")
        Запрос("INSERT INTO Данные_17ГЛР (КодСубъектаРФ, КодЛесничества, КодТипаДороги, [1ЛВ], [2ЛХ]) VALUES ('50', '01', '01', 2, 3)")
        ' The program builds Windows-style paths, so backslashes are turned into forward slashes
        ' before the file is touched here.
        IO.File.WriteAllText(fileErrors.Replace("\", "/"), "ошибка")
        ' Блокнот starts a process named notepad that the program did not open.
        Dim notepad = Блокнот()
        frm.btn_Выход.PerformClick()
        Application.DoEvents()
        ' Exiting must leave that unrelated notepad running while it removes the error log and the
        ' temporary database copy.
        Assert.False(CBool(notepad.HasExited))
        notepad.Kill()
        Assert.False(IO.File.Exists(fileErrors.Replace("\", "/")))
        Assert.False(IO.File.Exists(strBD.Replace("\", "/").Replace(".mdb", "_Temp.mdb")))
        ' Exiting recomputes the 00 row from the inserted line: 1ЛВ 2 and 2ЛХ 3 give Всего 5, and
        ' ВсегоЛВ plus ВсегоЛХ also gives 5.
        Assert.Equal("5|5", String.Join("|", Запрос("SELECT Всего, ВсегоЛВ + ВсегоЛХ FROM Данные_17ГЛР WHERE КодТипаДороги = '00'").Rows(0).ItemArray))
    End Sub

End Class
