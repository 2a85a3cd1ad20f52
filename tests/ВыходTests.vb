Imports System.IO.Compression
Imports OfficeOpenXml
Imports _0_ГЛР_ОИП_24

''' <summary>
''' xUnit runs the tests of one collection one after another. These tests share the files under
''' Папка and the program's shared variables such as strBD, so they never run in parallel with each
''' other.
''' </summary>
<Collection("Программа")>
Public Class ВыходTests

    Private Shared Function Книга() As ExcelWorksheet
        ' Single throws unless the folder holds exactly one .xlsx, so a test fails when the export
        ' wrote no book or more than one.
        Dim file = Directory.GetFiles(Path.Combine(Папка, "Выходные_документы"), "*.xlsx").Single()
        Return New ExcelPackage(New FileInfo(file)).Workbook.Worksheets(1)
    End Function

    <Fact>
    Public Sub Контроль_Форма9_ДвеОшибкиВПротоколе_ЧистыеДанные_ОшибокНет()
        Dim frm = Запустить("9")
        Подтвердить(frm, "50", "*")
        ' With no data rows yet, the control run must raise exactly one message, the no-errors
        ' one; Single throws on zero or several.
        Assert.Contains("Ошибок нет.", Ответить(Sub() frm.btn_Контроль.PerformClick()).Single())

        Запрос("INSERT INTO Данные_9ГЛР (КодСубъектаРФ, КодЛесничества, КодВидПраваПользования, ДревесинаГа, Древесина) VALUES ('50', '02', '1', 3, 0), ('50', '02', '2', 0, 2), ('50', '01', '1', 4, 1)")
        Dim notepad = Блокнот()
        frm.btn_Контроль.PerformClick()
        ' The process from Блокнот must still be running after the control run; it is then killed
        ' so that it does not outlive the test.
        Assert.False(CBool(notepad.HasExited))
        notepad.Kill()
        ' Traced rows: in лесничество 02, type 1 has area 3 but volume 0, and type 2 has volume 2
        ' but area 0, so each lacks one figure. Лесничество 01 has both figures, 4 and 1, and
        ' gives no line. Hence there are exactly two "В строке" lines under the heading КЛИНСКОЕ.
        ' Splitting on both CRLF and LF, with empty entries dropped, keeps these checks
        ' independent of the protocol's line ending.
        Dim lines = Текст("ПротоколКонтроля.txt").Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Contains("КЛИНСКОЕ", lines)
        ' The two spaces after "В строке" are part of the expected text, since the whole line is
        ' compared exactly.
        Assert.Contains("В строке  'Аренда' не заполнена графа 'Заготовка древесины, объём'.", lines)
        Assert.Contains("В строке  'Постоянное (бессрочное) пользование' не заполнена графа 'Заготовка древесины, площадь'.", lines)
        Assert.Equal(2, lines.Count(Function(l) l.StartsWith("В строке")))
        ' The half-second pause comes before the last line of Открытые is read, so that the
        ' protocol's opening has time to be recorded there.
        Threading.Thread.Sleep(500)
        Assert.EndsWith("ПротоколКонтроля.txt", IO.File.ReadAllLines(Открытые).Last())
    End Sub

    <Fact>
    Public Sub Экспорт_Форма15_КнигаСЗаголовкомШапкойИЦифрами()
        Dim frm = Запустить("15")
        Подтвердить(frm, "50", "*")
        Запрос("INSERT INTO Данные_15ГЛР (КодСубъектаРФ, КодЛесничества, КодВидыМероприятий, ОбъёмУстан) VALUES ('50', '01', '10200', 2), ('50', '03', '10300', 6)")
        Ответить(Sub() frm.btn_Экспорт.PerformClick(), DialogResult.Yes)

        Dim ws = Книга()
        Assert.Contains("«Охрана, защита и воспроизводство лесов»", ws.Cells(1, 1).Text)
        Assert.Equal("Субъект РФ: Московская область", ws.Cells(2, 1).Text)
        Assert.Equal("Лесничество: (Все)", ws.Cells(3, 1).Text)
        Dim header = Enumerable.Range(1, 8).Select(Function(c) ws.Cells(6, c).Text).ToList()
        ' The planned-volume column is found by its header text in row 6, so the check does not
        ' depend on column order. IndexOf is zero-based and cells are one-based, hence the +1: a
        ' header in the fourth place has index 3 and gives column 4.
        Dim planned = header.IndexOf("Годовой объем мероприятий, УСТАНОВЛЕННЫЙ лесным планом  или лесохозяйственным регламентом") + 1
        Assert.Equal("Лесничество", header(0))
        ' Data rows run from row 7 to the sheet's last used row, e.g. 7 to 12 when Dimension ends
        ' at row 12. Each row is flattened to лесничество/row name/planned volume.
        Dim rows = Enumerable.Range(7, ws.Dimension.End.Row - 6).Select(Function(r) ws.Cells(r, 1).Text & "/" & ws.Cells(r, 2).Text & "/" & ws.Cells(r, planned).Text).ToList()
        ' Codes 01 and 03 appear as Дмитровское and Сергиево-Посадское. Each лесничество has a
        ' single measure row, so each group total equals that row's figure, 2 and 6.
        Assert.Contains("Дмитровское/Противопожарное обустройство, всего/2", rows)
        Assert.Contains("Дмитровское/Устройство противопожарных минерализованных полос/2", rows)
        Assert.Contains("Сергиево-Посадское/Прочистка противопожарных просек/6", rows)
        Assert.Contains("Сергиево-Посадское/Противопожарное обустройство, всего/6", rows)
        Assert.EndsWith(".xlsx", IO.File.ReadAllLines(Открытые).Last())
    End Sub

    <Fact>
    Public Sub Экспорт_Форма9_ОшибкиКонтроля_КнигиНет_ОткрытПротокол()
        Dim frm = Запустить("9")
        Подтвердить(frm, "50", "01")
        Запрос("INSERT INTO Данные_9ГЛР (КодСубъектаРФ, КодЛесничества, КодВидПраваПользования, ДревесинаГа, Древесина) VALUES ('50', '01', '1', 3, 0)")
        ' Лесничество 01 has area 3 and volume 0, so the control fails; the second message asks
        ' for the errors to be fixed, and no book is written.
        Dim msgs = Ответить(Sub() frm.btn_Экспорт.PerformClick(), DialogResult.Yes, DialogResult.OK)
        Assert.Contains("Исправьте ошибки", msgs(1))
        Assert.Empty(Directory.GetFiles(Path.Combine(Папка, "Выходные_документы")))
        Threading.Thread.Sleep(500)
        Assert.EndsWith("ПротоколКонтроля.txt", IO.File.ReadAllLines(Открытые).Last())

        ' With the database file moved away, the same export must end in the error message rather
        ' than a book.
        Assert.Contains("Ошибка при создании выходного документа", БезБазы(Sub() frm.btn_Экспорт.PerformClick())(1))
    End Sub

    ''' <summary>Действие с ответом ДА, пока файла базы нет на месте (сообщения программы).</summary>
    Private Shared Function БезБазы(action As Action) As List(Of String)
        ' strBD uses "\" separators, which are turned into "/" so that File.Move finds the file
        ' here. Finally moves the file back even if Ответить throws, so later tests still find the
        ' database.
        Dim file = strBD.Replace("\", "/")
        IO.File.Move(file, file & ".aside")
        Try
            Return Ответить(action, DialogResult.Yes, DialogResult.OK)
        Finally
            IO.File.Move(file & ".aside", file)
        End Try
    End Function

    <Fact>
    Public Sub Экспорт_Форма14_ОбъектыОбеихТаблиц()
        Dim frm = Запустить("14")
        Подтвердить(frm, "50", "01")
        Запрос("INSERT INTO Данные_14ГЛР (КодСубъектаРФ, КодЛесничества, КодОбъектаЛС, КодПороды, НаименованиеУчЛесничества, Урочище, Квартал, Выделы, Площадь) VALUES ('50', '01', '01', '02', 'Северное участковое', 'Бор', '3', '4', 12.5);" &
               "INSERT INTO Данные_14ГЛР_Плюс (КодСубъектаРФ, КодЛесничества, КодОбъектаЛС, КодПороды, НаименованиеУчЛесничества, Количество) VALUES ('50', '01', '04', '01', 'Северное участковое', 3)")
        Ответить(Sub() frm.btn_Экспорт.PerformClick(), DialogResult.Yes)
        Dim ws = Книга()
        ' Row 7 comes from Данные_14ГЛР and row 8 from Данные_14ГЛР_Плюс. The value 12.5 is
        ' expected as 12,5, so the cell text follows a culture with a decimal comma.
        Assert.Equal("Объект лес. семеноводства", ws.Cells(6, 1).Text)
        Assert.Equal("Лесосеменная плантация|Бор|12,5|Ель европейская", ws.Cells(7, 1).Text & "|" & ws.Cells(7, 3).Text & "|" & ws.Cells(7, 6).Text & "|" & ws.Cells(7, 7).Text)
        Assert.Equal("Плюсовое дерево|3", ws.Cells(8, 1).Text & "|" & ws.Cells(8, 10).Text)
    End Sub

    <Fact>
    Public Sub Пересылка_Форма17_ВсегоОПМеньшеАренды_ОстанавливаетСПротоколом()
        Dim frm = Запустить("17")
        Подтвердить(frm, "50", "01")
        Запрос("INSERT INTO Данные_17ГЛР (КодСубъектаРФ, КодЛесничества, КодТипаДороги, ВсегоОП, АрендаОП) VALUES ('50', '01', '01', 5, 7)")
        Ответить(Sub() frm.btn_Пересылка.PerformClick(), DialogResult.Yes, DialogResult.OK)
        ' ВсегоОП 5 is less than АрендаОП 7, so the control stops the sending: no archive is
        ' written, and the protocol quotes both figures.
        Assert.Empty(Directory.GetFiles(Path.Combine(Папка, "АрхивыДляПересылки")))
        Assert.Contains("'Общего пользования, в т.ч. на лесных участках, 7' БОЛЬШЕ графы 'Общего пользования, всего, 5'", Текст("ПротоколКонтроля.txt"))
    End Sub

    <Fact>
    Public Sub Пересылка_GzipКопияБазы_ПустаяБаза_НетДанных()
        Dim frm = Запустить("9")
        Подтвердить(frm, "50", "02")
        ' With no data for лесничество 02, the sending stops at the second message, which reports
        ' that there is no data.
        Assert.Contains("нет данных", Ответить(Sub() frm.btn_Пересылка.PerformClick(), DialogResult.Yes, DialogResult.OK)(1))

        Запрос("INSERT INTO Данные_9ГЛР (КодСубъектаРФ, КодЛесничества, КодВидПраваПользования, Охота) VALUES ('50', '02', '1', 8)")
        Dim msgs = Ответить(Sub() frm.btn_Пересылка.PerformClick(), DialogResult.Yes, DialogResult.OK)
        Assert.Contains("Создан транспортный файл", msgs(1))
        ' Single fails unless the sending wrote exactly one file; its name is built from the form,
        ' version, subject, лесничество and a date.
        Dim zip = Directory.GetFiles(Path.Combine(Папка, "АрхивыДляПересылки")).Single()
        Assert.Equal("БД_9_ГЛР_3.0_Московская область_Клинское_01.01.2025.mdb.zip", Path.GetFileName(zip))
        Dim unpacked = Path.Combine(Папка, "распакованная.mdb")
        ' Despite the .zip ending, the file is a single gzip stream, so GZipStream unpacks it
        ' straight into a copy of the database.
        Using input = IO.File.OpenRead(zip), gz As New GZipStream(input, CompressionMode.Decompress), output = IO.File.Create(unpacked)
            gz.CopyTo(output)
        End Using
        ' The unpacked copy must hold the row just inserted, Охота 8, read back as a Double.
        Assert.Equal(8.0, Запрос("SELECT Охота FROM Данные_9ГЛР", unpacked).Rows(0)(0))

        Assert.Contains("Ошибка при создании транспортного файла", БезБазы(Sub() frm.btn_Пересылка.PerformClick())(1))
    End Sub

    ''' <summary>База формы в папке Загрузка: копия базы сборки с организацией и данными.</summary>
    Private Shared Sub ВЗагрузку(name As String, base As String, sql As String)
        ' The form's empty base is copied from the fresh folder and the sql is run on the copy.
        ' File.Copy throws when a file of that name is already in Загрузка.
        Dim file = Path.Combine(Папка, "Загрузка", name)
        IO.File.Copy(Path.Combine(Папка, "fresh", base), file)
        Запрос(sql, file)
    End Sub

    <Fact>
    Public Sub Импорт_ЗаменяетЛесничестваФайла_ЧужиеБазыОтказ()
        Dim frm = Запустить("9")
        Подтвердить(frm, "50", "*")
        Assert.Contains("В папке Загрузка нет БД для импорта.", Ответить(Sub() frm.btn_Импорт.PerformClick()).Single())

        Запрос("INSERT INTO Данные_9ГЛР (КодСубъектаРФ, КодЛесничества, КодВидПраваПользования, Охота) VALUES ('50', '01', '1', 1), ('50', '02', '1', 2)")
        ВЗагрузку("клин.mdb", "БД_9_ГЛР_3.0.mdb", "INSERT INTO Вход VALUES ('50', '02'); INSERT INTO Данные_9ГЛР (КодСубъектаРФ, КодЛесничества, КодВидПраваПользования, Охота, Живица) VALUES ('50', '02', '2', 20, 1.5), ('50', '02', '3', 7, NULL)")
        ВЗагрузку("архангельск.mdb", "БД_9_ГЛР_3.0.mdb", "INSERT INTO Вход VALUES ('29', '01'); INSERT INTO Данные_9ГЛР (КодСубъектаРФ, КодЛесничества, КодВидПраваПользования, Охота) VALUES ('29', '01', '1', 9)")
        ВЗагрузку("форма15.mdb", "БД_15_ГЛР_3.0.mdb", "INSERT INTO Вход VALUES ('50', '03'); INSERT INTO Данные_9ГЛР (КодСубъектаРФ, КодЛесничества, КодВидПраваПользования, Охота) VALUES ('50', '03', '1', 9)")
        Ответить(Sub() frm.btn_Импорт.PerformClick())

        ' Traced: the local rows are 01:1 with Охота 1 and 02:1 with Охота 2. клин.mdb, for
        ' лесничество 02 of subject 50, replaces all of 02's rows with its own two, so 02:1 is
        ' gone. архангельск.mdb is refused for its subject 29, and форма15.mdb is refused as a
        ' form 15 base. Живица for 01 reads 0 though it was never set, while the NULL of 02:3
        ' stays empty.
        Dim rows = Запрос("SELECT КодЛесничества, КодВидПраваПользования, Охота, Живица FROM Данные_9ГЛР ORDER BY КодЛесничества")
        Assert.Equal("01:1:1:0 02:2:20:1,5 02:3:7:", String.Join(" ", rows.Rows.Cast(Of DataRow).Select(Function(r) String.Join(":", r.ItemArray))))
        Dim protocol = Текст("ПротоколЗагрузки.txt")
        Assert.Contains("Загружаемый файл принадлежит другому субъекту.", protocol)
        Assert.Contains("Загружаемый файл не является файлом АРМ 9-ГЛР", protocol)
        Assert.Contains("клин.mdb", protocol)
        Assert.Contains("ИМПОРТИРОВАНО:  2 записей из 2", protocol)
    End Sub

    <Fact>
    Public Sub Импорт_Форма16_ПарыСтрокСуммируются()
        Dim frm = Запустить("16")
        Подтвердить(frm, "50", "*")
        ВЗагрузку("дмитров.mdb", "БД_16_ГЛР_3.0.mdb", "INSERT INTO Вход VALUES ('50', '01'); INSERT INTO Данные_16ГЛР (КодСубъектаРФ, КодЛесничества, КодВидыМероприятий, ОбъёмУстан) VALUES ('50', '01', '10200', 2), ('50', '01', '10400', 3), ('50', '01', '10100', 4)")
        Ответить(Sub() frm.btn_Импорт.PerformClick())
        ' Of the three rows, 10400 is added into 10200, giving 2 + 3 = 5, and 10100 stays 4; 10400
        ' is not kept as a row of its own.
        Dim rows = Запрос("SELECT КодВидыМероприятий, ОбъёмУстан FROM Данные_16ГЛР ORDER BY КодВидыМероприятий")
        Assert.Equal("10100:4 10200:5", String.Join(" ", rows.Rows.Cast(Of DataRow).Select(Function(r) String.Join(":", r.ItemArray))))

        ' A pair with an empty figure is summed too; no row is lost, no scratch table stays.
        IO.File.Delete(Path.Combine(Папка, "Загрузка", "дмитров.mdb"))
        ВЗагрузку("клин.mdb", "БД_16_ГЛР_3.0.mdb", "INSERT INTO Вход VALUES ('50', '02'); INSERT INTO Данные_16ГЛР (КодСубъектаРФ, КодЛесничества, КодВидыМероприятий, ОбъёмУстан, ОбъёмВыполнение) VALUES ('50', '02', '10600', 4, NULL), ('50', '02', '10700', 1, NULL)")
        Ответить(Sub() frm.btn_Импорт.PerformClick())
        ' In клин.mdb, 10600 with 4 and 10700 with 1 become 10600 with 5, even though
        ' ОбъёмВыполнение is NULL in both. The rows of лесничество 01 from the first import stay
        ' as they were.
        rows = Запрос("SELECT КодЛесничества, КодВидыМероприятий, ОбъёмУстан FROM Данные_16ГЛР ORDER BY КодЛесничества, КодВидыМероприятий")
        Assert.Equal("01:10100:4 01:10200:5 02:10600:5", String.Join(" ", rows.Rows.Cast(Of DataRow).Select(Function(r) String.Join(":", r.ItemArray))))
        ' The database is an SQLite file here, so sqlite_master shows whether the scratch table
        ' Данные_16ГЛР2 was dropped after the import.
        Assert.Empty(Запрос("SELECT name FROM sqlite_master WHERE name = 'Данные_16ГЛР2'").Rows)
    End Sub

    <Fact>
    Public Sub РежимСоздания_БазыФормИзШаблона_ЗатемОткрываются()
        Запустить("9").Close()
        ' A first start is made and closed, then every form base is deleted, so the creation mode
        ' must build each one again.
        For Each n In {"4", "8", "9", "14", "15", "16", "17"}
            IO.File.Delete(Path.Combine(Папка, "БД_" & n & "_ГЛР_3.0.mdb"))
        Next
        СоздаемНовуюВерсию = True
        Открыть()
        ООПТ_МО_Или_Нет = "ГЛ" : dict_CodesBD = dict_CodesBD_ГЛ : dict_Version = dict_Version_ГЛ
        Открыть()
        ООПТ_МО_Или_Нет = ""
        СоздаемНовуюВерсию = False
        ' Each created base must carry version 3.0 and its code padded to two digits: form 9 gives
        ' "09", and 14 stays "14". The ГЛ run adds БД_16_ГЛР_ГЛ with code 16Г.
        For Each n In {"4", "8", "9", "14", "15", "16", "17"}
            Dim version = Запрос("SELECT Версия, КодБазы FROM Версия", Path.Combine(Папка, "БД_" & n & "_ГЛР_3.0.mdb"))
            Assert.Equal("3.0|" & n.PadLeft(2, "0"c), String.Join("|", version.Rows.Cast(Of DataRow).Single().ItemArray))
        Next
        Assert.Equal("3.0|16Г", String.Join("|", Запрос("SELECT Версия, КодБазы FROM Версия", Path.Combine(Папка, "БД_16_ГЛР_ГЛ_3.0.mdb")).Rows(0).ItemArray))
        номерГЛР = "17" : номерГЛР_безООПТ = "17"
        ' With form 17 and its newly created base selected, opening must work normally and give
        ' the main window titled for form 17.
        strBD = Path.Combine(Папка, "БД_17_ГЛР_3.0.mdb")
        Assert.Equal("17-ГЛР_3.0 - Главная", Открыть().Text)
    End Sub

End Class
