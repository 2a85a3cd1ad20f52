' Shared operations of a desktop program that keeps report tables Данные_<n>ГЛР in a Jet database
' file at strBD: start-up settings per report number, loading lookup tables into ds, writing
' edited rows back, importing from other databases of the program and from external 6 ОИП files,
' building transport archives, refreshing dictionaries from Excel and recalculating total rows.
' Most methods open their own OleDbConnection from the strConnBD template and read program-wide
' state such as номерГЛР, номерГЛР_безООПТ, КодСубъекта and КодЛесничества.
' m_НастройкаГлобальныхПеременных has to run first, since it fixes strBD and the dictionaries that
' checks and imports read. Imports log their steps through WriterTXT into fileProtocol.
Imports System.Data.OleDb
Imports JRO

Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices

Imports System.Text

Module mdlOption

#Region "Переменные"


    ''' <summary>
    ''' список всех таблиц в схеме
    ''' </summary>

    Private listNameTbl() As String = {
                        "Словарь_СубъектовРФ",
                        "Словарь_Лесничеств",
                        "Словарь_Лесничеств_БезВсе",
                        "Сл_Период",
                        "Сп_ВидПраваПользования",
                        "Сп_ВидМероприятий_15",
                        "Сп_ВидМероприятий_16",
                        "Сп_КатегорииЛесов",
                        "Словарь_УчЛесничеств",
    "Сп_ОбъектЛС_14",
    "Сп_Порода",
    "Сп_ТипДороги_17"}



    ''' <summary>
    ''' список запросов для таблицы словарей
    ''' </summary>
    Private listQuerries() As String =
     {"SELECT * FROM Словарь_СубъектовРФ ORDER BY НаименованиеСубъектаРФ;",
"SELECT * FROM Словарь_Лесничеств ORDER BY НаименованиеЛесничества UNION SELECT '00','*','(Все)' FROM Словарь_Лесничеств;",
"SELECT * FROM Словарь_Лесничеств ORDER BY НаименованиеЛесничества;",
"SELECT * FROM Сл_Период" & IIf({"4", "8", "14"}.Contains(номерГЛР_безООПТ), " WHERE Month(ДатаПереода) = 1", "") & ";",
"SELECT КодВидПраваПользования, ВидПраваПользования FROM Сп_ВидПраваПользования UNION SELECT '0' As КодВидПраваПользования, '(Все)' As ВидПраваПользования FROM Сп_ВидПраваПользования;",
"SELECT DISTINCT НомерВкладки, Вкладки FROM Сп_ВидыМероприятий_15 ORDER BY НомерВкладки;",
"SELECT DISTINCT НомерВкладки, Вкладки FROM Сп_ВидыМероприятий_16 ORDER BY НомерВкладки;",
"SELECT КодКЛ, НаименованиеКЛ, КодСортировки FROM Сп_КатегорииЛесов  ORDER BY КодСортировки;",
"SELECT КодСубъектаРФ, КодЛесничества, КодУчЛесничества, НаименованиеУчЛесничества FROM Словарь_УчастковыхЛесничеств;",
  "SELECT КодОбъектаЛС, Наименование FROM Сп_ОбъектЛС_14;",
    "SELECT КодПороды, Наименование FROM Сп_Порода;",
    "SELECT КодТипаДороги, Наименование FROM Сп_ТипДороги_17;"
 }



    ''' <summary>
    ''' взять инфо о том к каким таблица/запросам словарей относится номер-ГЛР
    ''' </summary>
    Private listNumGLR As New List(Of String) From {
        "4,8,9,15,16,14,17,9_ООПТ,15_ООПТ,16_ООПТ",
                                       "4,8,9,15,16,14,17,9_ООПТ,15_ООПТ,16_ООПТ",
                                       "4,8,9,15,16,14,17,9_ООПТ,15_ООПТ,16_ООПТ",
                                                    "4,8,9,15,16,14,17,9_ООПТ,15_ООПТ,16_ООПТ",
                                                                "9,9_ООПТ",
                                                                                "15,15_ООПТ",
                                                                                        "16,16_ООПТ",
                                                                                            "8",
    "14",
    "14",
    "14",
    "17"
       }
#End Region

#Region "Настраиваем Общие переменные"

    ''' <summary>
    ''' Настраиваем Общие переменные
    ''' </summary>
    ''' <remarks></remarks>
    Function m_НастройкаГлобальныхПеременных() As Boolean
        ' Returns True only after the normal start-up path has set strBD, the version dictionaries
        ' and the caption strings. It returns False both on any exception and after the
        ' template-copy mode below, so a caller can treat False as a reason not to continue.
        ' m_ПересчитатьСуммы runs against the strBD value current on entry, before strBD is
        ' rebuilt from the version at the end.
        Try
            ' In template mode the method only stamps out per-number database copies: strBD points
            ' at a template file whose name holds XXX and X.X, and m_СоздатьБДПоНомеруГЛР is
            ' called once per number after номерГЛР and номерГЛР_безООПТ are set, because it reads
            ' both globals rather than taking arguments. The МО, ООПТ and ГЛ variants loop over 9,
            ' 15 and 16 with the suffix appended; any other value loops over the seven base
            ' numbers. The ГЛ branch uses the same template file name as the ООПТ branch.
            If СоздаемНовуюВерсию Then

                If ООПТ_МО_Или_Нет = "МО" Then 'создаем для номер-глр_МО
                    strBD = Application.StartupPath + "\БД_XXX_ГЛР_X.X_МО.mdb"
                    For Each nam As String In {"9", "15", "16"}
                        mdlПараметры.номерГЛР = nam + "_МО"
                        mdlПараметры.номерГЛР_безООПТ = nam
                        m_СоздатьБДПоНомеруГЛР()
                    Next
                ElseIf ООПТ_МО_Или_Нет = "ООПТ" Then 'создаем для номер-глр_ООПТ
                    strBD = Application.StartupPath + "\БД_XXX_ГЛР_X.X_ООПТ.mdb"
                    For Each nam As String In {"9", "15", "16"}
                        mdlПараметры.номерГЛР = nam + "_ООПТ"
                        mdlПараметры.номерГЛР_безООПТ = nam
                        m_СоздатьБДПоНомеруГЛР()
                    Next
                ElseIf ООПТ_МО_Или_Нет = "ГЛ" Then 'создаем для номер-глр_ГЛ
                    strBD = Application.StartupPath + "\БД_XXX_ГЛР_X.X_ООПТ.mdb"
                    For Each nam As String In {"9", "15", "16"}
                        mdlПараметры.номерГЛР = nam + "_ГЛ"
                        mdlПараметры.номерГЛР_безООПТ = nam
                        m_СоздатьБДПоНомеруГЛР()
                    Next
                Else 'создали всех
                    strBD = Application.StartupPath + "\БД_XXX_ГЛР_X.X.mdb"
                    For Each nam As String In {"4", "8", "9", "14", "15", "16", "17"}
                        mdlПараметры.номерГЛР = nam
                        mdlПараметры.номерГЛР_безООПТ = nam
                        m_СоздатьБДПоНомеруГЛР()
                    Next


                End If

                ' Returning here skips the rest of the set-up, so in template mode no working
                ' strBD, version or caption is set.
                Return False
            End If

            ' Totals are rebuilt on every normal start, before the dictionary set is chosen;
            ' m_ПересчитатьСуммы itself decides from номерГЛР whether anything is done.
            m_ПересчитатьСуммы()

            ' Chooses which of four dictionary sets becomes current: base code, version and
            ' caption per number. ПроверкаБД later compares against dict_CodesBD, so this
            ' assignment has to be made before any import check runs.
            If ООПТ_МО_Или_Нет = "МО" Then
                dict_CodesBD = dict_CodesBD_МО
                dict_Version = dict_Version_МО
                mdlПараметры.dict_Заголовок = dict_Заголовок_МО
            ElseIf ООПТ_МО_Или_Нет = "ООПТ" Then
                dict_CodesBD = dict_CodesBD_ООПТ
                dict_Version = dict_Version_ООПТ
                mdlПараметры.dict_Заголовок = dict_Заголовок_ООПТ
            ElseIf ООПТ_МО_Или_Нет = "ГЛ" Then
                dict_CodesBD = dict_CodesBD_ГЛ
                dict_Version = dict_Version_ГЛ
                mdlПараметры.dict_Заголовок = dict_Заголовок_ГЛ
            Else
                dict_CodesBD = dict_CodesBD_Base
                dict_Version = dict_Version_Base
                mdlПараметры.dict_Заголовок = dict_Заголовок_Base

            End If

            ' TryGetValue leaves appVersion as Nothing when номерГЛР has no entry, and
            ' String.Format then writes it as an empty string, so the names end in an underscore
            ' with no version after it. Example: base number 4 with дефис_ООПТ and ООПТ_МО_Или_Нет
            ' empty and version 1.0 gives appProject "4-ГЛР_1.0" and strBD "<startup
            ' folder>\БД_4_ГЛР_1.0.mdb".
            dict_Version.TryGetValue(номерГЛР, appVersion)
            appProject = String.Format("{0}-ГЛР{1}{2}_{3}",
                                       номерГЛР_безООПТ, дефис_ООПТ, ООПТ_МО_Или_Нет, appVersion)
            ' Caption text with appVersion inserted, a line break after the version part and
            ' another at the end.
            appInfoTech = String.Format("© ФГБУ «Brinevik», 2023 (версия {0}){1} Информационная поддержка (000) 000-00-00 доб. (00) 000{2}", appVersion, vbNewLine, vbNewLine)
            ' strBD is rebuilt from the same parts as appProject, so the database opened for the
            ' rest of the session is chosen by number, variant and version; a file of exactly that
            ' name has to exist in the startup folder for later connections to open.
            strBD = String.Format("{0}\БД_{1}_ГЛР{2}{3}_{4}.mdb",
                                  Application.StartupPath, номерГЛР_безООПТ, дефис_ООПТ, ООПТ_МО_Или_Нет, appVersion)

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

#End Region

#Region "ВидГлавной"

    ''' <summary>
    ''' регулируем ширину колонок главной формы
    ''' </summary>
    ''' <param name="frm"></param>
    Sub m_ВидГлавной(ByRef frm As frmMain)

        ' Decides the column widths of TableLayoutPanel7. flg is not assigned anywhere below, so
        ' it stays False and the method produces the layout traced in the comments that follow.
        Dim flg As Boolean = False
        Dim percentFixColumn As Decimal = 0
        Dim dctData As Dictionary(Of Integer, Boolean)

        Try


            ' With flg False both tests fail and percentFixColumn is 0; with flg True the first
            ' test (True And False) would still fail and the second would give 33.
            percentFixColumn = IIf(flg And False, 25, IIf(flg Or False, 33, 0))

            'Присваиваем данные ширины ф-ле и пункту программы 
            dctData = New Dictionary(Of Integer, Boolean) From {
                {0, flg},
                {3, False}
            }
            '
            For Each Item As KeyValuePair(Of Integer, Boolean) In dctData

                ' Columns listed in dctData switch between percent and absolute sizing: a True
                ' value gives a percent column of percentFixColumn, a False value an absolute
                ' column of width 0, which leaves it with no visible width. In the traced case
                ' columns 0 and 3 both become absolute with width 0.
                With frm.TableLayoutPanel7.ColumnStyles(Item.Key)
                    .SizeType = IIf(Item.Value, System.Windows.Forms.SizeType.Percent, System.Windows.Forms.SizeType.Absolute)
                    .Width = IIf(Item.Value, percentFixColumn, 0)
                End With
            Next

            '  'Если слева на главной большая форма
            For num As Integer = 0 To 3
                ' Every column from 0 to 3 not listed in dctData, here columns 1 and 2, gets
                ' percent sizing: percentFixColumn when it is non-zero, otherwise 50. With
                ' percentFixColumn 0 the two remaining columns each get 50 percent and share the
                ' panel evenly.
                If (dctData.Keys.Contains(num)) = False Then
                    With frm.TableLayoutPanel7.ColumnStyles(num)
                        .SizeType = System.Windows.Forms.SizeType.Percent
                        .Width = IIf(percentFixColumn <> 0, percentFixColumn, 50)
                    End With
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation, "Ошибки при изменении вида главной страницы!")
        End Try

    End Sub
#End Region

#Region "Обновление данных в таблицах с учетом с_силосов (Для ГЛР8) или Групировок (ГЛР9) или Сортировками(ГЛР15),Виды_мероприятия(ГЛР16)"
    '''<summary>
    '''Метод обновления таблиц Данные
    '''</summary>
    Public Function m_ОбновитьДанные(ByRef frm As frmContracts) As Boolean

        ' Rebuilds Данные_<n>ГЛР in the main database from the ds table "Данные", keeping only
        ' rows that carry at least one filled figure. Number 14 is left untouched and reported as
        ' success.
        If номерГЛР = "14" Then Return True

        ' Row filters for DataTable.Select, keyed by base number; each keeps a row when at least
        ' one listed figure is non-zero, and for 4 also when a requisite number is non-empty or a
        ' date is present. A row of all zeros is therefore not written back. Example for 15:
        ' ОбъёмУстан 0, ОбъёмВыполнение 0 and ОбъёмВыполнениеЛица 2 passes the filter.
        Dim dict_WHERE As New Dictionary(Of String, String) From {
                                                                    {"9", "Древесина<>0 OR ДревОст<>0 OR Живица<>0 Or НедрРес<>0 Or ПищРес<>0 OR Охота<>0 OR СелХоз<>0 OR Наука<>0 OR Рекреац<>0 OR ЛеснПлант<>0 OR ПлодЯгод<>0 OR Саженцы<>0 OR Геолог<>0 OR Водохран<>0 OR ЛинОбъект<>0 OR ДревИные<>0 OR Религия<>0 OR ИныеВиды<>0 OR ДревесинаГа<>0 or ИзыскательскиеРаботы<>0"},
                                                                    {"15", "ОбъёмУстан<>0 Or ОбъёмВыполнение<>0 Or ОбъёмВыполнениеЛица<>0"},
                                                                    {"16", "ОбъёмУстан<>0 Or ОбъёмВыполнение<>0 Or ОбъёмВыполнениеЛица<>0"},
                                                                    {"4", "РеквизитМатНомер <>'' OR Not (РеквизитМатДата IS NULL) OR РеквизитКоНомер<>'' OR NOT(РеквизитКоДата IS NULL) OR Площадь<>0 Or КолКвартал<>0 OR КолВыдел<>0 Or ПлощадьКроме<>0"},
                                                                    {"8", "РЛОбъёмВсего <> 0 OR РЛОбъёмХвИтого <> 0 OR РЛОбъёмХвСосна <> 0 OR РЛОбъёмХвЕль <> 0 OR РЛОбъёмХвДругие <> 0 OR РЛОбъёмТвИтого <> 0 OR РЛОбъёмТвДуб <> 0 OR РЛОбъёмТвБук <> 0 OR РЛОбъёмТвДругие <> 0 OR РЛОбъёмМяИтого <> 0 OR РЛОбъёмМяБерёза <> 0 OR РЛОбъёмМяОсина <> 0 OR РЛОбъёмМяДругие <> 0 OR ФОбъёмВсего <> 0 OR ФОбъёмХвИтого <> 0 OR ФОбъёмХвСосна <> 0 OR ФОбъёмХвЕль <> 0 OR ФОбъёмХвДругие <> 0 OR ФОбъёмТвИтого <> 0 OR ФОбъёмТвДуб <> 0 OR ФОбъёмТвБук <> 0 OR ФОбъёмТвДругие <> 0 OR ФОбъёмМяИтого <> 0 OR ФОбъёмМяБерёза <> 0 OR ФОбъёмМяОсина <> 0 OR ФОбъёмМяДругие <> 0"},
                                                                    {"14", ""},
                                                                    {"17", "[1ЛВ] <>0  Or [2ЛВ] <>0 Or [3ЛВ] <>0  Or [4ЛВ] <>0 Or ВсегоЛВ <>0  Or [1ЛХ] <>0  Or [2ЛХ] <>0 Or ВсегоЛХ <>0 Or ВсегоОП <>0 Or АрендаОП <>0 Or Всего <>0"}
                                    }

        ' Display-only columns removed from the copied rows before the INSERT is built, because
        ' the INSERT names every remaining column and the target table has to accept each of them.
        ' Names not present in the copy are simply not matched by the removal loop.
        Dim listColumns As New List(Of String) From {
                    "ВидПраваПользования",
                    "Наименование",
                         "ЕдИзмЛ",
                    "Доступ",
                    "Сумма",
                         "НомерВкладки",
                         "Вкладки",
                         "Сумма2",
                    "Меньше",
                    "КодСтроки",
        "БольшеСуммы"
      }


        Dim strWHERE As String = ""
        Dim strColumns As String = ""

        ' Validating the form first lets the focused control push a pending edit into the bound
        ' data before the rows of ds are read.
        frm.Validate()

        Using connect As New OleDbConnection(String.Format(strConnBD, strBD))
            connect.Open()
            ' The DELETE and every INSERT share one transaction: if any statement fails, Rollback
            ' restores the previous table content and the method returns False, so the table is
            ' not left half rewritten.
            Dim tran As OleDbTransaction = connect.BeginTransaction(IsolationLevel.ReadCommitted)
            Dim cmd As New OleDbCommand With {.Connection = connect, .Transaction = tran}
            Try
                '------------очищаем таблицу Данные_9---14ГЛР таблица состоит из суммарных показателей

                dict_WHERE.TryGetValue(номерГЛР_безООПТ, strWHERE)

                ' Clears the whole target table, not just the current subject or district, so
                ' afterwards the table holds exactly the rows selected from ds.
                cmd.CommandText = "DELETE FROM Данные_" & номерГЛР_безООПТ & "ГЛР;"
                cmd.ExecuteNonQuery()


                'выбираем данные---
                Dim rows As DataRow() = ds.Tables("Данные").Select(strWHERE)
                ' With no matching rows nothing is inserted and the commit leaves the table empty;
                ' CopyToDataTable is only reached with at least one row, since it throws on an
                ' empty sequence.
                If rows.Count > 0 Then
                    Dim dtData As DataTable = rows.CopyToDataTable
                    dtData.TableName = "Данные_"

                    ' НаименованиеЛесничества is removed unconditionally; if the column were
                    ' missing, Remove would throw and the whole rewrite would be rolled back.
                    dtData.Columns.Remove("НаименованиеЛесничества")

                    ' Walks the columns from the last index down, so removing one does not shift
                    ' the index of a column still to be checked.
                    For i As Integer = dtData.Columns.Count - 1 To 0 Step -1
                        If listColumns.Contains(dtData.Columns(i).ColumnName) Then
                            dtData.Columns.Remove(dtData.Columns(i).ColumnName)
                        End If
                    Next
                    Dim strs As String = ""
                    Dim columnNames As List(Of String) = (From col As DataColumn In dtData.Columns
                                                 Select col.ColumnName).ToList


                    ' Comma-joined column list used for every INSERT; its order matches the value
                    ' order built below because both come from dtData.Columns.
                    strColumns = String.Join(",", columnNames)

                    '-проходим по строкам выбранного запроса и записываем их
                    For Each rowData As DataRow In dtData.Rows
                        strs = ""
                        For i As Integer = 0 To dtData.Columns.Count - 1
                            ' Every value is sent as a quoted text literal with embedded quotes
                            ' doubled, so a value a'b becomes 'a''b'; an empty value in a column
                            ' whose name contains Дата becomes NULL instead. Each value adds its
                            ' own leading comma, and Substring(1) below drops the first one.
                            strs += IIf(dtData.Columns(i).ColumnName.Contains("Дата") And rowData(i).ToString = "", ", NULL", ",'" & rowData(i).ToString.Replace("'", "''") & "'")

                        Next

                        ' Example: columns КодСубъектаРФ,Площадь with values a'b and 5 give INSERT
                        ' INTO Данные_4ГЛР (КодСубъектаРФ,Площадь) VALUES ( 'a''b','5').
                        cmd.CommandText = String.Format("INSERT INTO Данные_{0}ГЛР ({1}) VALUES ({2})", номерГЛР_безООПТ, strColumns, strs.Substring(1))
                        cmd.ExecuteNonQuery()
                    Next

                End If

                tran.Commit()
            Catch ex As Exception
                tran.Rollback()
                MsgBox("Ошибка при обновлении данных: " & vbCrLf & ex.Message, vbExclamation, "Ошибка")
                Return False
            End Try

        End Using
        Return True

    End Function
#End Region

#Region "Взять 6- ОИП"
    'Выбор директорий( Взять 6 ОИП-Субъект-лесн)

    Public Sub Взять6ОИП(codeSub As String, codeLesn As String)
        ' Imports right-of-use totals for form 9 from one or more external 6 ОИП files into
        ' Данные_9ГЛР. Each chosen file is checked with ПроверкаНа6ОИП first; a failed check
        ' throws MyException, which ends the whole loop, and files processed before it stay
        ' imported because no transaction spans the files.
        Dim errors As String = ""
        Dim _cntImport As Integer = 0
        Dim _cntTble As Integer = 0
        Dim _sqlSel As String
        Dim adp As OleDbDataAdapter
        Dim tbl As DataTable
        ' Receives the district code read by ПроверкаНа6ОИП from the external file's entry table.
        ' It is declared once outside the loop, so when a file has no entry row the value left by
        ' the previous file, or "" for the first file, is used; "*" widens the later delete and
        ' count to every district.
        Dim codeLesn_file As String = ""
        Try
            Cursor.Current = Cursors.WaitCursor


            ' The dialog allows several files; each selected path is then processed in turn with
            ' its own connection to the main database.
            Dim dlg As New OpenFileDialog() With {
                                                                          .Title = "Выбор файла БД 6 ОИП ",
                                                                          .InitialDirectory = Application.StartupPath,
                                                                          .RestoreDirectory = True,
                                                                          .Multiselect = True,
                                                                          .Filter = "Microsoft Access (*.mdb)|*.mdb",
                                                                          .FilterIndex = 1,
                                                                          .AutoUpgradeEnabled = False
                                                                          }


            'Открываем Имя файла
            If dlg.ShowDialog = DialogResult.OK Then
                Cursor.Current = Cursors.WaitCursor
                For Each _f In dlg.FileNames

                    'проверка бд
                    errors = ПроверкаНа6ОИП(_f, codeLesn_file)
                    If errors <> "" Then Throw New MyException("Проверка бд не пройдена." & vbNewLine & vbNewLine & errors)

                    Using connect As New OleDbConnection(String.Format(strConnBD, strBD))
                        'Импорт из 6 формы
                        Cursor.Current = Cursors.WaitCursor
                        connect.Open()

                        ' One aggregate query per file, run on the main database connection but
                        ' reading the external tables through Jet's IN '<path>' clause, with {0}
                        ' being the chosen path. Contracts are left-joined to three per-contract
                        ' sums matched on subject, district, number and date, then grouped by
                        ' subject, district and right-of-use code; missing sums count as 0.
                        ' Example: two contracts of one district and right code with
                        ' ВсегоФактВсего 1500 and 2500 under code 01000 give Древесина 1.5 + 2.5 =
                        ' 4. Саженцы is always 0.
                        _sqlSel = String.Format("SELECT Dog.КодСубъектаРФ, Dog.КодЛесничества, " &
"Dog.КодВидПраваПользования AS КодВидПраваПользования, " &
"Sum(IIf(Wood.ll4_01 Is Null,0,Wood.ll4_01)) AS Древесина, " &
"Sum(IIf([LL9].[ll4_91] Is Null,0,[LL9].[ll4_91]/1000)) AS ДревОст, " &
"Sum(IIf(NoWood.ll4_13 Is Null,0,NoWood.ll4_13)) AS Живица, " &
"Sum(IIf(NoWood.ll1_14 Is Null,0,NoWood.ll1_14)) AS НедрРес, " &
"Sum(IIf(NoWood.ll1_23 Is Null,0,NoWood.ll1_23)) AS ПищРес, " &
"Sum(IIf(NoWood.ll1_32 Is Null,0,NoWood.ll1_32)) AS Охота, " &
"Sum(IIf(NoWood.ll1_33 Is Null,0,NoWood.ll1_33)) AS СелХоз, " &
"Sum(IIf(NoWood.ll1_40 Is Null,0,NoWood.ll1_40)) AS Наука, " &
"Sum(IIf(NoWood.ll1_41 Is Null,0,NoWood.ll1_41)) AS Рекреац, " &
"Sum(IIf(NoWood.ll1_42 Is Null,0,NoWood.ll1_42)) AS ЛеснПлант, " &
"Sum(IIf(NoWood.ll1_43 Is Null,0,NoWood.ll1_43)) AS ПлодЯгод, " &
"0 AS Саженцы, " &
"Sum(IIf(NoWood.ll1_44 Is Null,0,NoWood.ll1_44)) AS Геолог, " &
"Sum(IIf(NoWood.ll1_45 Is Null,0,NoWood.ll1_45)) AS Водохран, " &
"Sum(IIf(NoWood.ll1_46 Is Null,0,NoWood.ll1_46)) AS ЛинОбъект, " &
"Sum(IIf(NoWood.ll1_47 Is Null,0,NoWood.ll1_47)) AS ДревИные, " &
"Sum(IIf(NoWood.ll1_48 Is Null,0,NoWood.ll1_48)) AS Религия, " &
"Sum(IIf(NoWood.ll1_49 Is Null,0,NoWood.ll1_49)) AS ИныеВиды, " &
"Sum(IIf(NoWood.ИзыскательскиеРаботы Is Null,0,NoWood.ИзыскательскиеРаботы)) AS ИзыскательскиеРаботы " &
"FROM ((Договоры AS Dog LEFT JOIN " &
"(SELECT КодСубъектаРФ, КодЛесничества, НомерДоговора, ДатаДоговора, Sum(IIf([КодВидИcпользованияЛесов]='01000',[ВсегоФактВсего],0))/1000 AS ll4_01, " &
"Sum(IIf([КодВидИcпользованияЛесов]='01100',[ВсегоФактВсего],0))/1000 AS ll4_02, " &
"Sum(IIf([КодВидИcпользованияЛесов]='01200',[ВсегоФактВсего],0))/1000 AS ll4_03, " &
"Sum(IIf([КодВидИcпользованияЛесов]='01300',[ВсегоФактВсего],0))/1000 AS ll4_04 " &
"FROM ОбъемыЗаготовкиДревесины IN '{0}' " &
"GROUP BY КодСубъектаРФ, КодЛесничества, НомерДоговора, ДатаДоговора)  AS Wood ON (Dog.КодСубъектаРФ = Wood.КодСубъектаРФ) AND (Dog.КодЛесничества = Wood.КодЛесничества) AND (Dog.НомерДоговора = Wood.НомерДоговора) AND (Dog.ДатаДоговора = Wood.ДатаДоговора)) LEFT JOIN " &
"(SELECT КодСубъектаРФ, КодЛесничества, НомерДоговора, ДатаДоговора, Sum(IIf([КодВидИcпользованияЛесов]='02000',[ФактЗаготовлено],0)) AS ll4_13, " &
"Sum(IIf([КодВидИcпользованияЛесов]='03000',[ПлощадьФакИспольз],0)) AS ll1_14, " &
"Sum(IIf([КодВидИcпользованияЛесов]='04000',[ПлощадьФакИспольз],0)) AS ll1_23, " &
"Sum(IIf([КодВидИcпользованияЛесов]='05000',[ПлощадьФакИспольз],0)) AS ll1_32, " &
"Sum(IIf([КодВидИcпользованияЛесов]='06000',[ПлощадьФакИспольз],0)) AS ll1_33, " &
"Sum(IIf([КодВидИcпользованияЛесов]='07000',[ПлощадьФакИспольз],0)) AS ll1_40, " &
"Sum(IIf([КодВидИcпользованияЛесов]='08000',[ПлощадьФакИспольз],0)) AS ll1_41, " &
"Sum(IIf([КодВидИcпользованияЛесов]='09000',[ПлощадьФакИспольз],0)) AS ll1_42, " &
"Sum(IIf([КодВидИcпользованияЛесов]='10000',[ПлощадьФакИспольз],0)) AS ll1_43, " &
"Sum(IIf([КодВидИcпользованияЛесов]='12000',[ПлощадьФакИспольз],0)) AS ll1_44, " &
"Sum(IIf([КодВидИcпользованияЛесов]='13000',[ПлощадьФакИспольз],0)) AS ll1_45, " &
"Sum(IIf([КодВидИcпользованияЛесов]='14000',[ПлощадьФакИспольз],0)) AS ll1_46, " &
"Sum(IIf([КодВидИcпользованияЛесов]='15000',[ПлощадьФакИспольз],0)) AS ll1_47, " &
"Sum(IIf([КодВидИcпользованияЛесов]='16000',[ПлощадьФакИспольз],0)) AS ll1_48, " &
"Sum(IIf([КодВидИcпользованияЛесов]='17000',[ПлощадьФакИспольз],0)) AS ll1_49, " &
"Sum(IIf([КодВидИcпользованияЛесов]='18000',[ПлощадьФакИспольз],0)) AS ИзыскательскиеРаботы " &
"FROM ОбъемыЗаготовкиНеДревесины IN '{0}' " &
"GROUP BY КодСубъектаРФ, КодЛесничества, НомерДоговора, ДатаДоговора)  AS NoWood ON (Dog.ДатаДоговора = NoWood.ДатаДоговора) AND (Dog.НомерДоговора = NoWood.НомерДоговора) AND (Dog.КодЛесничества = NoWood.КодЛесничества) AND (Dog.КодСубъектаРФ = NoWood.КодСубъектаРФ)) LEFT JOIN " &
"(SELECT КодСубъектаРФ, КодЛесничества, НомерДоговора, ДатаДоговора, Sum(ФактЗаготовленоДревесины) AS ll4_91 FROM ОбъемыЗаготовкиНеДревесины IN '{0}' " &
"WHERE (((КодВидИcпользованияЛесов) Like '%000%')) " &
"GROUP BY КодСубъектаРФ, КодЛесничества, НомерДоговора, ДатаДоговора)  AS LL9 ON (Dog.ДатаДоговора = LL9.ДатаДоговора) AND (Dog.НомерДоговора = LL9.НомерДоговора) AND (Dog.КодЛесничества = LL9.КодЛесничества) AND (Dog.КодСубъектаРФ = LL9.КодСубъектаРФ) " &
"IN '{0}' " &
"GROUP BY Dog.КодСубъектаРФ, Dog.КодЛесничества, Dog.КодВидПраваПользования;",
 _f)


                        ' The SELECT is first run on its own to count the grouped rows the file
                        ' yields; that count is what the protocol reports as imported.
                        adp = New OleDbDataAdapter(_sqlSel, connect)
                        tbl = New DataTable("Данные_")

                        adp.Fill(tbl)

                        _cntImport = tbl.Rows.Count

                        '-проверка!!! откуда и сколько записей
                        If _cntImport = 0 Then Throw New MyException("ВНИМАНИЕ! " & vbNewLine & "База или пуста или повреждена, но записей для импорта нет.")

                        '- Пишем импорт в протокол
                        WriterTXT(fileProtocol, "".PadLeft(90, "-"), True)
                        ' Protocol block for this file: a dashed separator, date and time, action
                        ' and path, each label padded so the values line up in one column.
                        WriterTXT(fileProtocol, String.Format("{0}{1}{2}", "ДАТА:", "".PadLeft(11, " "),
                                                           Now.ToString("yyyy.MM.dd HH:mm")), True)
                        WriterTXT(fileProtocol, String.Format("{0}{1}{2}", "ДЕЙСТВИЕ:", "".PadLeft(7, " "),
                                                           "Импорт информации из 6 ОИП"), True)
                        WriterTXT(fileProtocol, String.Format("{0}{1}{2}", "ФАЙЛ:", "".PadLeft(11, " "),
                                                           _f), True)


                        'Очищаем БД  связанные с договорами
                        Dim cmd As New OleDbCommand With {.Connection = connect}
                        ' Only rows of other right-of-use codes are deleted, so rows with
                        ' КодВидПраваПользования '4' survive the re-import. The district filter
                        ' uses the file's district: "*" clears every district of the table, and ""
                        ' deletes only rows whose district code is empty.
                        cmd.CommandText = "DELETE FROM Данные_9ГЛР WHERE (КодВидПраваПользования<>'4') " &
                            IIf(codeLesn_file = "*", "", "AND КодЛесничества='" & Replace(codeLesn_file, "'", "''") & "'") & ";"
                        cmd.ExecuteNonQuery()
                        'Добавляем строки в Данные_9ГЛР
                        'Вставляем данные
                        cmd.CommandText = String.Format("INSERT INTO Данные_9ГЛР " & _sqlSel, _f)
                        cmd.ExecuteNonQuery()

                        'проверяем сколько записей в таблице после импорта
                        adp = New OleDbDataAdapter("SELECT * FROM Данные_9ГЛР" &
                            IIf(codeLesn_file = "*", "", " WHERE КодЛесничества='" & Replace(codeLesn_file, "'", "''") & "'"), connect)
                        tbl = New DataTable("Данные_")
                        adp.Fill(tbl)
                        _cntTble = tbl.Rows.Count
                        'Пишем сколько импортировалось из 6- прямо через базу
                        WriterTXT(fileProtocol, String.Format("{0}{1}{2} записей из {3}", "ИМПОРТИРОВАНО:", "  ",
                                                           _cntImport.ToString, _cntTble.ToString), True)

                        cmd.Dispose()
                        connect.Close()
                    End Using

                Next
                ' Reached only when every selected file was imported; the cursor is restored in
                ' Finally on all paths.
                MsgBox("Импорт завершен", vbInformation, "Импорт")
            Else
                MsgBox("Импорт отменен", vbInformation, "Отмена")
            End If

        Catch myex As MyException
            MsgBox("Ошибка импорта из базы 6 ОИП: " & vbNewLine & vbNewLine & myex.Message, vbExclamation, "Oшибка")

        Catch ex As Exception
            MsgBox("Ошибка импорта из базы 6 ОИП: " & vbNewLine & vbNewLine & ex.Message, vbExclamation, "Oшибка")

        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub
#End Region

#Region "ПроверкаНа6ОИП"

    ''' <summary>
    ''' Провека - внешняя 6оип или любая другая (Например выбрали в качестве "внешней" базы суб-лесниспог)
    ''' </summary>
    ''' <param name="nameBD"></param>
    Public Function ПроверкаНа6ОИП(nameBD As String,
                                   ByRef codeLes_file As String) As String

        ' Returns "" when nameBD looks like a 6 ОИП database for the current subject and district,
        ' otherwise a message for the user; any exception comes back as its own message, so a
        ' non-empty result always means rejection. codeLes_file is filled from the file's entry
        ' table along the way.
        Try

            Dim listTbl_6 As New List(Of String) From {
                "с_Версия",
                "Договоры",
                "АренднаяПлата",
                "Характеристика",
                "с_Вход",
                "Нарушения",
                "ОбъемыЗаготовкиДревесины",
                "ОбъемыЗаготовкиНеДревесины",
                "ОбъемыМероприятий",
                "Прекращение"}

            ' k counts schema tables whose name appears in listTbl_6, compared exactly, case
            ' included; table names are unique within one database, so k equals 10 only when every
            ' required table is present.
            Dim k As Integer = 0
            'Проверка наличия и последовательности таблиц
            Using conn As New OleDbConnection(String.Format(strConnBD, nameBD))
                conn.Open()

                'считываем все таблицы в БД:
                Dim Tables As DataTable = conn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
                'циклом перебирается вся кол-во таблиц из бд
                For i As Integer = 0 To Tables.Rows.Count - 1
                    Console.WriteLine(Tables.Rows(i)("TABLE_NAME").ToString)
                    'циклом перебирается вся кол-во таблиц из БД ГЛР-9
                    For j = 0 To listTbl_6.Count - 1
                        'если находим таблицу, увеличиваем счетчик на 1
                        If Tables.Rows(i)("TABLE_NAME").ToString = listTbl_6(j) Then k += 1
                    Next
                Next

                If k <> listTbl_6.Count Then Return "База повреждена, невозможно загрузить информацию (в загружаемой бд нет необходимых таблиц для загрузки)! " & vbNewLine & "Загрузка невозможна."


                ' Cross join of с_Версия and с_Вход: with one row in each, one row is read. If
                ' either table is empty the reader has no rows, none of the checks below run, and
                ' the file is accepted with codeLes_file unchanged.
                Dim cmd As New OleDbCommand("SELECT с_Вход.КодСубъектаРФ, с_Вход.КодЛесничества, с_Версия.Версия, с_Версия.КодБазы FROM с_Версия, с_Вход;", conn)
                Dim dr As OleDbDataReader = cmd.ExecuteReader
                If dr.HasRows Then
                    While dr.Read
                        ' Checked per row in this order: the subject must equal КодСубъекта; the
                        ' district must equal КодЛесничества unless the current district is "*";
                        ' КодБазы must equal "90". The first rule that fails decides the returned
                        ' message.
                        If КодСубъекта <> dr(0) Then Return "Загружаемая бд по другому субъекту! " & vbNewLine & "Загрузка невозможна."
                        ' codeLes_file is assigned before the district test, so the caller
                        ' receives the file's district even when the check then rejects the file.
                        codeLes_file = dr(1)
                        If КодЛесничества <> "*" And КодЛесничества <> codeLes_file Then Return "Загружаемая бд по другому лесничеству! " & vbNewLine & "Загрузка невозможна."

                        'проверка на 6 ОИП
                        If "90" <> dr(3) Then
                            Return "Загружаемая бд не 6 ОИП! " & vbNewLine & "Загрузка невозможна."
                        End If
                    End While


                End If
            End Using
            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try


    End Function

#End Region

#Region "СоздатьПересФайл"
    Public Sub СоздатьПересФайл(nameSub As String, nameLes As String, Period As String)

        ' Builds a transport archive of the whole main database: refuses when checkData finds no
        ' data rows, copies strBD into АрхивыДляПересылки under a descriptive name,
        ' GZip-compresses the copy to <name>.mdb.zip and deletes the uncompressed copy.
        Dim fileNameZip As String = ""

        Try
            If checkData() = False Then
                MsgBox("В базе данных нет данных для создания архива пересылки!", vbInformation, "Нет данных")
                Exit Sub
            End If
            Cursor.Current = Cursors.WaitCursor

            ' Example: base number 9, variant ООПТ, accVersionCur 2.1, subject name S, district
            ' (Все) and period text P give БД_9_ГЛР_ООПТ_2.1_S_P. A specific district adds _<name>
            ' with double quotes removed, and an empty variant drops its part and underscore. The
            ' period part is read from the main form's period combo box.
            fileNameZip = "БД_" & номерГЛР_безООПТ & "_ГЛР_" & IIf(ООПТ_МО_Или_Нет = "", "", ООПТ_МО_Или_Нет & "_") & accVersionCur & "_" & nameSub & IIf(nameLes <> "(Все)", "_" & nameLes.Replace("""", ""), "") & "_" & frmMain.cmbox_ПериодОтчета.Text

            Dim filedirectory As String = Application.StartupPath & "\АрхивыДляПересылки\"


            ' An older copy of the same name is deleted first, because File.Copy without the
            ' overwrite flag throws when the target exists.
            If File.Exists(filedirectory & "\" & fileNameZip & ".mdb") Then File.Delete(filedirectory & fileNameZip & ".mdb")
            File.Copy(strBD, filedirectory & "\" & fileNameZip & ".mdb")

            ' The archive is one GZip stream written by Compress next to the copy, with .zip
            ' appended to the name; it is not a zip directory archive.
            Compress(filedirectory & "\" & fileNameZip & ".mdb")
            File.Delete(filedirectory & fileNameZip & ".mdb")

            MsgBox("Создан транспортный файл " & vbNewLine & fileNameZip & ".mdb.zip" & vbNewLine & " и помещен в папку АрхивыДляПересылки", vbInformation, "Выполнено")

        Catch ex As Exception
            MsgBox("Ошибка при создании транспортного файла!" & vbNewLine & ex.Message, vbExclamation, "Ошибка")
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

#End Region

    Sub ClearDirectory(ByVal pathDirectory As String)
        ' Deletes every file directly inside pathDirectory; subfolders and their files are left.
        ' The names are collected into a list before the first delete, so deletion does not run
        ' during the directory enumeration.
        Dim listFiles As List(Of String)
        listFiles = (From file As String In Directory.EnumerateFiles(pathDirectory) Select file).ToList()
        For Each nameFile As String In listFiles
            File.Delete(nameFile)
        Next
    End Sub


    ''' <summary>
    ''' импорт в зависимости от ключей указанных рнаверху
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ИмпортБД_Версия2(codeSub As String, codeLesn As String)

    End Sub

    Public Sub ИмпортБД(codeSub As String, codeLesn As String)

        ' Imports this program's own data tables from every .mdb file in the Загрузка folder,
        ' replacing, per district found in each file, the rows of the current subject in the main
        ' database. Each file is validated by ПроверкаБД, read into its own DataSet and written in
        ' one transaction per file; a rejected file is logged and skipped, while an error during
        ' writing rolls back that file and stops the run.
        Dim isImport As Boolean = False
        Dim errors As String = ""
        Dim listTable As New List(Of String) From {"Данные_" & номерГЛР_безООПТ & "ГЛР"}
        Dim codeLesn_ As String = ""
        'выбирать только данных конкретной СК
        Dim strWHERE As String = "FROM {0} WHERE КодСубъектаРФ='" & Replace(codeSub, "'", "''") &
            "'" & IIf(codeLesn = "*", "", " AND КодЛесничества ='" & Replace(codeLesn, "'", "''") & "'")

        ' strWHERE above is a format template starting at FROM, with {0} standing for the table
        ' name; it serves both the SELECT from the import file and the DELETE in the main
        ' database, so both touch only the given subject and, unless codeLesn is "*", the given
        ' district.
        Dim tran As OleDbTransaction

        ' One connection to the main database is reused for all files; it is opened before writing
        ' each file and closed after that file's commit or rollback.
        Dim connect As OleDbConnection = New OleDbConnection(String.Format(strConnBD, strBD))
        Dim _cnt_Import As Integer = 0
        Dim _cnt As Integer = 0
        Dim version_Imp As String = ""

        Try

            'базы для импорта из папки Загрузка
            Dim listFiles As List(Of String) = (From file As String In Directory.EnumerateFiles(Application.StartupPath & "\Загрузка")
                                          Select file).Where(Function(file) file.EndsWith(".mdb")).ToList
            ' Only paths ending in lower-case .mdb are taken, since EndsWith compares
            ' case-sensitively. An empty folder sets errors and leaves through Exit Sub; the
            ' Finally block still runs and, with both counters at 0, shows that text.
            If listFiles.Count = 0 Then
                errors = "В папке Загрузка нет БД для импорта."
                Exit Sub
            End If

            'начинаем бежать по бд, найденная в папки загрузки
            For Each fileName_imp As String In listFiles
                ' Counters are reset for each file, so the comparison in Finally reflects only the
                ' file processed last.
                _cnt_Import = 0
                _cnt = 0

                ' Comparing the candidate path with strBD stops an import of the main database
                ' into itself.
                If strBD = fileName_imp Then
                    errors = "Вы пытаетесь загрузить базу из самой в себя"
                    Exit Sub
                End If

                ' ПроверкаБД also fills codeLesn_ and version_Imp from the file; version_Imp
                ' selects the column remapping further down. A rejected file is logged and
                ' skipped, and the loop goes on with the next file.
                errors = ПроверкаБД(fileName_imp, codeSub, codeLesn_, version_Imp)
                If errors.Length > 0 Then
                    WriterTXT(fileProtocol, errors, True) : Continue For
                End If
                Dim dsImp As New DataSet

                'цикл по номерГЛР_всему
                If номерГЛР = "14" And Not listTable.Contains("Данные_14ГЛР_Плюс") Then listTable.Add("Данные_14ГЛР_Плюс")
                'для получение колонок
                Using connect_Imp As New OleDbConnection(String.Format(strConnBD, fileName_imp))
                    ' For number 14, Данные_14ГЛР_Плюс was added to listTable once, before the
                    ' first file is read. Each listed table is loaded from the import file with
                    ' the subject and district filter, and the column order taken from the file
                    ' drives the INSERT below.
                    connect_Imp.Open()

                    For Each _tbl As String In listTable
                        Using adp_Imp As OleDbDataAdapter = New OleDbDataAdapter(String.Format("SELECT * " & strWHERE, _tbl), connect_Imp)
                            Dim dt_Imp As New DataTable(_tbl)
                            adp_Imp.Fill(dt_Imp)
                            If dsImp.Tables.Contains(_tbl) Then ds.Tables.Remove(_tbl)
                            dsImp.Tables.Add(dt_Imp)
                        End Using

                    Next
                End Using


                '- Пишем импорт в протокол
                WriterTXT(fileProtocol, "".PadLeft(90, "-"), True)
                WriterTXT(fileProtocol, String.Format("{0}{1}{2}", "ДАТА:", "".PadLeft(11, " "),
                                                   Now.ToString("yyyy.MM.dd HH:mm")), True)
                WriterTXT(fileProtocol, String.Format("{0}{1}{2}", "ДЕЙСТВИЕ:", "".PadLeft(7, " "),
                    "Импорт информации из " & номерГЛР_безООПТ & "-ГЛР" & IIf(ООПТ_МО_Или_Нет = "", "", "_" & ООПТ_МО_Или_Нет)), True)
                WriterTXT(fileProtocol, String.Format("{0}{1}{2}", "ФАЙЛ:", "".PadLeft(11, " "),
                                                   fileName_imp), True)


                ' The transaction covers the deletes and inserts of this file only; earlier files
                ' are already committed.
                connect.Open()
                tran = connect.BeginTransaction
                Try
                    'Очищаем БД по лесничествам загружаемой базы
                    Using cmd As New OleDbCommand With {.Connection = connect, .Transaction = tran}
                        'Добавляем строки
                        For Each _tbl As String In listTable

                            ' listColumns_connct keeps the file's column names for the bracketed
                            ' column list, listColumns_Base the same names without spaces as
                            ' parameter names. The OleDb provider binds parameters by position,
                            ' not by name, so values must be added in exactly the column order,
                            ' which the j loop below keeps.
                            Dim listColumns_connct As List(Of String) = (From col As DataColumn In dsImp.Tables(_tbl).Columns
                                                        Select col.ColumnName).ToList
                            'имена параметров без пробелов
                            Dim listColumns_Base As List(Of String) = (From col As DataColumn In dsImp.Tables(_tbl).Columns
                                                       Select col.ColumnName.Replace(" ", "")).ToList

                            ' Rows are deleted per district that actually occurs in the imported
                            ' table, still limited by strWHERE; districts of the subject absent
                            ' from the file keep their rows. Field(Of String) requires
                            ' КодЛесничества to be a text column.
                            Dim listCodeLesn_table_imp As List(Of String) = (From row As DataRow In dsImp.Tables(_tbl).AsEnumerable Select row.Field(Of String)("КодЛесничества")).Distinct.ToList
                            For Each codeLesn_Table As String In listCodeLesn_table_imp
                                cmd.CommandText = String.Format("DELETE " & strWHERE & " AND КодЛесничества='" &
                                                                Replace(codeLesn_Table, "'", "''") & "'", _tbl)
                                cmd.ExecuteNonQuery()
                            Next

                            ' Example: columns A and B C give INSERT INTO T ([A],[B C]) VALUES
                            ' (@A,@BC).
                            cmd.CommandText = String.Format("INSERT INTO {0} ({1}) VALUES ({2})", _tbl,
                                                            "[" & String.Join("],[", listColumns_connct) & "]",
                                                            "@" & String.Join(",@", listColumns_Base))

                            ' _cnt_Import grows by the table's full row count before any row is
                            ' written, while _cnt grows only after each successful
                            ' ExecuteNonQuery, so a failure part way leaves them unequal. Example:
                            ' 10 rows with the fourth failing leave _cnt 3 and _cnt_Import 10,
                            ' which Finally reports as a cancelled import.
                            _cnt_Import += dsImp.Tables(_tbl).Rows.Count

                            For i As Integer = 0 To dsImp.Tables(_tbl).Rows.Count - 1
                                ' Parameters are cleared per row so each row adds one value per
                                ' column afresh.
                                cmd.Parameters.Clear()
                                For j = 0 To listColumns_connct.Count - 1


                                    ' Form 9 files of versions 1.0 and 1.1 hold one column at
                                    ' another position. Target column 14 takes source column 19,
                                    ' and target columns 15 to 19 each take the source column one
                                    ' to the left (15 from 14, up to 19 from 18). Values that read
                                    ' as "True" or "False" go in unchanged, an empty value as
                                    ' NULL, everything else as text. Columns outside 14..19 fall
                                    ' through to the branches below.
                                    If {"1.0", "1.1"}.Contains(version_Imp) And j > 13 And j < 20 And номерГЛР = "9" Then

                                        If j = 14 Then
                                            'в версиях 1.0 и 1.1 эта колонка стоит на месте 19-й
                                            cmd.Parameters.AddWithValue(listColumns_Base(j),
                            IIf({"False", "True"}.Contains(dsImp.Tables(_tbl).Rows(i).Item(listColumns_connct(19)).ToString),
                            dsImp.Tables(_tbl).Rows(i).Item(listColumns_connct(19)),
                            IIf(dsImp.Tables(_tbl).Rows(i).Item(listColumns_connct(19)).ToString = "", DBNull.Value, dsImp.Tables(_tbl).Rows(i).Item(listColumns_connct(19)).ToString))
                            )
                                        ElseIf j > 14 Then

                                            cmd.Parameters.AddWithValue(listColumns_Base(j),
                                            IIf({"False", "True"}.Contains(dsImp.Tables(_tbl).Rows(i).Item(listColumns_connct(j - 1)).ToString),
                                            dsImp.Tables(_tbl).Rows(i).Item(listColumns_connct(j - 1)),
                                            IIf(dsImp.Tables(_tbl).Rows(i).Item(listColumns_connct(j - 1)).ToString = "", DBNull.Value, dsImp.Tables(_tbl).Rows(i).Item(listColumns_connct(j - 1)).ToString))
                                            )
                                        End If


                                    ElseIf {"2.0", "2.1"}.Contains(version_Imp) And j = 22 And номерГЛР = "9" Then
                                        ' For files of version 2.0 or 2.1 and number 9, the column
                                        ' at position 22 is written as NULL whatever the file
                                        ' holds; the next three branches do the same for positions
                                        ' 30 and above in 8 and position 5 in 15 and 16. These
                                        ' tests compare номерГЛР, so a suffixed number such as
                                        ' 9_ООПТ takes the generic branches instead.
                                        cmd.Parameters.AddWithValue(listColumns_Base(j), DBNull.Value)

                                    ElseIf {"2.0", "2.1"}.Contains(version_Imp) And j > 29 And номерГЛР = "8" Then
                                        cmd.Parameters.AddWithValue(listColumns_Base(j), DBNull.Value)
                                    ElseIf {"2.0", "2.1"}.Contains(version_Imp) And j = 5 And номерГЛР = "15" Then
                                        cmd.Parameters.AddWithValue(listColumns_Base(j), DBNull.Value)
                                    ElseIf {"2.0", "2.1"}.Contains(version_Imp) And j = 5 And номерГЛР = "16" Then
                                        cmd.Parameters.AddWithValue(listColumns_Base(j), DBNull.Value)
                                    Else
                                        ' Generic conversion by the imported column's .NET type:
                                        ' empty text stays "" rather than NULL; an empty date,
                                        ' Int32 or Decimal becomes NULL and a filled number is
                                        ' passed as text; an empty Boolean becomes False; any
                                        ' other type goes as text, or NULL when empty. DBNull
                                        ' reads as "" through ToString, so it counts as empty
                                        ' here.
                                        If dsImp.Tables(_tbl).Columns(listColumns_connct(j)).DataType.ToString = "System.String" Then
                                            cmd.Parameters.AddWithValue(listColumns_Base(j), IIf(dsImp.Tables(_tbl).Rows(i).Item(listColumns_connct(j)).ToString = "", "", dsImp.Tables(_tbl).Rows(i).Item(listColumns_connct(j)).ToString))

                                        ElseIf dsImp.Tables(_tbl).Columns(listColumns_connct(j)).DataType.ToString = "System.DateTime" Then
                                            cmd.Parameters.AddWithValue(listColumns_Base(j), IIf(dsImp.Tables(_tbl).Rows(i).Item(listColumns_connct(j)).ToString = "", DBNull.Value, dsImp.Tables(_tbl).Rows(i).Item(listColumns_connct(j))))

                                        ElseIf dsImp.Tables(_tbl).Columns(listColumns_connct(j)).DataType.ToString = "System.Int32" Or dsImp.Tables(_tbl).Columns(listColumns_connct(j)).DataType.ToString = "System.Decimal" Then
                                            'пустые decimal 
                                            cmd.Parameters.AddWithValue(listColumns_Base(j), IIf(dsImp.Tables(_tbl).Rows(i).Item(listColumns_connct(j)).ToString = "", DBNull.Value, dsImp.Tables(_tbl).Rows(i).Item(listColumns_connct(j)).ToString))

                                        ElseIf dsImp.Tables(_tbl).Columns(listColumns_connct(j)).DataType.ToString = "System.Boolean" Then
                                            cmd.Parameters.AddWithValue(listColumns_Base(j), IIf(dsImp.Tables(_tbl).Rows(i).Item(listColumns_connct(j)).ToString = "", False, dsImp.Tables(_tbl).Rows(i).Item(listColumns_connct(j))))
                                        Else
                                            cmd.Parameters.AddWithValue(listColumns_Base(j), IIf(dsImp.Tables(_tbl).Rows(i).Item(listColumns_connct(j)).ToString = "", DBNull.Value, dsImp.Tables(_tbl).Rows(i).Item(listColumns_connct(j)).ToString))
                                        End If
                                    End If

                                Next
                                cmd.ExecuteNonQuery()
                                _cnt += 1
                            Next
                        Next

                    End Using

                Catch ex As Exception

                    ' On a write error this file is rolled back and the connection closed; Exit
                    ' Sub skips the remaining files, and the Finally block still runs and shows
                    ' the summary message.
                    tran.Rollback()
                    connect.Close()
                    errors = "Ошибки во время импорта: " & ex.Message
                    WriterTXT(fileProtocol, errors, True)
                    MsgBox("Ошибка Импорта базы " & номерГЛР & "-ГЛР: " & vbNewLine & ex.Message, vbExclamation, "Oшибка")
                    Exit Sub
                End Try

                WriterTXT(fileProtocol, String.Format("{0}{1}{2} записей из {3}", "ИМПОРТИРОВАНО:", "  ",
                                               _cnt.ToString, _cnt_Import.ToString), True)

                tran.Commit()
                connect.Close()
            Next 'по списку баз из папки загрута

        Catch ex As Exception
            MsgBox("Ошибка Импорта базы " & номерГЛР & "-ГЛР: " & vbNewLine & ex.Message, vbExclamation, "Oшибка")
        Finally

            ' Unequal counters mean writing stopped after the count was taken, and the message
            ' points to the protocol. Otherwise errors, which holds the check result of the last
            ' file examined or an early-exit reason, replaces the plain completion text when it is
            ' set.
            If _cnt <> _cnt_Import Then
                MsgBox("Импорт завершен." & vbCr & vbCr & "ВНИМАНИЕ! " & vbCr & "Из-за ошибок в загружаемых данных импорт был отменен. " & vbCr &
                    "Подробности смотрите в ПротоколеЗагрузки.txt", vbInformation, "Импорт")

            Else
                MsgBox(IIf(errors.Length > 0, errors, "Импорт завершен. Сформирован протокол загрузки."), vbInformation, "Импорт")
            End If


            ' The protocol file is opened with the program the shell associates with its
            ' extension.
            If System.IO.File.Exists(fileProtocol) Then
                System.Diagnostics.Process.Start(fileProtocol)
            End If

        End Try

    End Sub


    Public Function ПроверкаБД(nameBD As String, codeSub As String,
                               ByRef cdLes As String, ByRef version_Imp As String) As String

        ' Returns "" when nameBD is a database of this program for the current number and subject,
        ' otherwise a message; cdLes and version_Imp are filled from the file while it is read.
        ' Any exception collapses into one fixed message, so its cause is not passed on.
        Try
            Dim listTbl As New List(Of String) From {
                "Вход",
                "Версия",
                "Данные_" & номерГЛР_безООПТ & "ГЛР"}

            ' k starts at the number of required tables and drops by one per match, so 0 means
            ' each of Вход, Версия and Данные_<n>ГЛР exists.
            Dim k As Integer = listTbl.Count
            Dim cnt As Integer

            Using connect As New OleDbConnection(String.Format(strConnBD, nameBD))
                connect.Open()
                'считываем все таблицы в БД:
                Dim Tables As DataTable = connect.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
                'циклом перебирается вся кол-во таблиц из бд
                For i As Integer = 0 To Tables.Rows.Count - 1
                    'циклом перебирается вся кол-во таблиц из БД ГЛР-9
                    For j = 0 To listTbl.Count - 1
                        'если находим таблицу, уменьшаем счетчик на 1
                        If Tables.Rows(i)("TABLE_NAME").ToString = listTbl(j) Then
                            k -= 1
                        End If

                    Next
                Next

                If k <> 0 Then Return "База не принадлежит АРМ " & номерГЛР & "-ГЛР или база повреждена."

                ' Версия and Вход are cross-joined; each row must carry the same base code as the
                ' running database (accCodeBase). The second test compares accCodeBase with the
                ' code configured for номерГЛР in dict_CodesBD, so a running database whose code
                ' does not match refuses every import. With several rows, the last one decides
                ' version_Imp and cdLes.
                Dim cmds As New OleDbCommand("SELECT Версия.Версия, Версия.КодБазы, Вход.КодСубъектаРФ, Вход.КодЛесничества FROM Версия, Вход;", connect)
                Dim dr As OleDbDataReader = cmds.ExecuteReader
                While dr.Read
                    'делаем проверку на код базы при импорте
                    If accCodeBase <> dr(1).ToString Then Return "Загружаемый файл не является файлом АРМ " & номерГЛР & "-ГЛР." & "->" & dr(1).ToString & "-<"


                    'делаем проверку на код базы при экспорте
                    Dim codeBase2 As String = ""
                    dict_CodesBD.TryGetValue(номерГЛР, codeBase2)
                    If accCodeBase <> codeBase2 Then Return "Неправильно настроена база - код базы не соотвествует номеру-ГЛР!"

                    version_Imp = dr(0).ToString

                    If codeSub <> dr(2).ToString Then Return "Загружаемый файл принадлежит другому субъекту."
                    cdLes = dr(3).ToString

                End While
                dr.Close()

                ' The row count covers the whole data table of the file, plus the _Плюс table for
                ' 14, without the subject or district filter ИмпортБД applies later;
                ' Count(КодСубъектаРФ) skips rows whose subject code is NULL.
                cnt = 0

                Dim listTable As New List(Of String) From {"Данные_" & номерГЛР_безООПТ & "ГЛР"}
                If номерГЛР = "14" Then listTable.Add("Данные_14ГЛР_Плюс")

                For Each _tbl As String In listTable
                    cmds.CommandText = String.Format("SELECT Count(КодСубъектаРФ) AS [Cnt] FROM {0};", _tbl)
                    dr = cmds.ExecuteReader
                    While dr.Read
                        cnt += dr(0)
                    End While
                    dr.Close()
                Next

                If cnt = 0 Then Return "Загружаемый файл не содержит информации по выбранной организации."

            End Using

            'Все проверено
            Return ""

        Catch ex As Exception
            Return "Ошибка при проверке БД"
        End Try


    End Function

#Region "Доступнст MDI Forms"

    ''' <summary>
    ''' Доступность форм
    ''' </summary>
    ''' <param name="param1">True = организация выбрана, панели доступны</param>

    Public Sub m_ДоступнФормы(param1 As Boolean)
        ' param1 True locks the subject and district selectors and the confirm button and unlocks
        ' the change button and the four work panels; False does the reverse, returning the form
        ' to organization set-up.
        frmMain.cmbox_СубъектРФ.Enabled = Not param1
        frmMain.cmbox_Лесничество.Enabled = Not param1
        frmMain.btn_Подтвердить.Enabled = Not param1
        frmMain.btn_Изменить.Enabled = param1

        frmMain.Panel_1_Импортировать.Enabled = param1
        frmMain.Panel_2_ВыборБДОИП24.Enabled = param1
        frmMain.Panel_3_ВыборПериодОтчета.Enabled = param1
        frmMain.Panel_7_Перессылка.Enabled = param1

        'Устанавливаем период отчета выбраный при вводе данные организации
        Dim datRep As String = ВзятьПериодОтчета()
        ' The period combo box is set from ПериодОтчета only when a period is stored; otherwise
        ' its current text stays.
        If Not String.IsNullOrEmpty(datRep) Then frmMain.cmbox_ПериодОтчета.Text = datRep
    End Sub

#End Region

#Region "Обновление списков главной формы"
    ''' <summary>
    '''Обновление лесничеств
    ''' </summary>
    ''' <param name="cmbox_СубъектРФ"></param>
    ''' <param name="cmbox_Лесничество"></param>
    ''' <param name="cmbox_ПериодОтчета"></param>
    ''' <param name="Mode">0 = обновить все списки, иначе только лесничества</param>
    Sub m_ОбновлениеСписковСубЛесн(ByRef cmbox_СубъектРФ As System.Windows.Forms.ComboBox,
                                  ByRef cmbox_Лесничество As System.Windows.Forms.ComboBox,
                   ByRef cmbox_ПериодОтчета As System.Windows.Forms.ComboBox, Optional Mode As Integer = 0, Optional modeForm As Integer = 4)

        ' Mode 0 rebinds the subject and period combo boxes as well; any other value rebinds only
        ' the district list. modeForm 0 binds the district list to Словарь_Лесничеств_БезВсе,
        ' every other value to Словарь_Лесничеств. The views are the DefaultView of ds tables, so
        ' the RowFilter and Sort set here stay on those tables' default views after the call.
        Try
            Dim dv As DataView

            If Mode = 0 Then 'обновляем все списки
                'Обновляем Субъект
                dv = ds.Tables("Словарь_СубъектовРФ").DefaultView
                With cmbox_СубъектРФ
                    dv.RowFilter = ""
                    .DisplayMember = "НаименованиеСубъектаРФ"
                    .ValueMember = "КодСубъектаРФ"
                    ' When a subject is already fixed in КодСубъекта, the subject list is filtered
                    ' to it and SelectedIndex 0 selects it; an empty filtered view makes
                    ' SelectedIndex 0 throw, and the catch shows the error box.
                    If КодСубъекта <> "" Then
                        dv.RowFilter = "КодСубъектаРФ='" & КодСубъекта & "'"
                    End If
                    .DataSource = dv

                    .SelectedIndex = 0
                End With

                'Обновляем Период отчета
                dv = ds.Tables("Сл_Период").DefaultView
                With cmbox_ПериодОтчета
                    dv.RowFilter = ""
                    .ValueMember = "ДатаПереода"
                    .DisplayMember = "ДатаПереода"
                    .DataSource = dv
                End With
            End If


            If modeForm = 0 Then
                dv = ds.Tables("Словарь_Лесничеств_БезВсе").DefaultView
            Else
                dv = ds.Tables("Словарь_Лесничеств").DefaultView
            End If


            'Обновляем Лесничество
            With cmbox_Лесничество

                ' The subject comes from КодСубъекта or, when that is empty, from the first column
                ' of the selected subject row. Example: subject 50 with district "*" gives
                ' КодСубъектаРФ='50' OR КодСубъектаРФ='00'; subject 50 with district 07 gives
                ' КодСубъектаРФ='50' AND КодЛесничества='07'. The OR alternative only adds rows
                ' whose subject code is '00'.
                Dim str As String = "КодСубъектаРФ='" & IIf(КодСубъекта <> "", КодСубъекта, cmbox_СубъектРФ.SelectedItem(0)) & "'"
                If КодЛесничества <> "" And КодЛесничества <> "*" Then
                    str &= " AND КодЛесничества='" & КодЛесничества & "'"
                Else
                End If
                If КодЛесничества = "*" Or КодЛесничества = "" Then str &= " OR КодСубъектаРФ='00'"
                dv.RowFilter = str

                .DataSource = dv
                .DisplayMember = "НаименованиеЛесничества"
                .ValueMember = "КодЛесничества"

                ' The sort is applied after binding, so SelectedIndex 0 then picks the first row
                ' in sorted order.
                dv.Sort = "НаименованиеЛесничества"
                .SelectedIndex = 0
            End With

        Catch ex As Exception
            MsgBox("Ошибка при заполнении списков Словарь_СубъектовРФ.mdb - ОбновлениеСписковСубЛесн", vbExclamation, "Oшибка")
        End Try
    End Sub

#End Region

#Region "ВзятьСловари() - Запрос Словарей из БД"

    Function m_ВзятьСловари() As Boolean
        Try

            'если не совпадают запросы-таблицы, то выходим с неудачей
            Dim nums As String = ""
            ' Only names and queries are compared in length; listNumGLR must be kept the same
            ' length as well, or index i runs past its end and the method returns False through
            ' the catch.
            If Not listNameTbl.Count = listQuerries.Count Then Return False

            'добавляем в DataSet таблицы запросов
            Using connect_Main As New OleDbConnection(String.Format(strConnBD, strBD))
                connect_Main.Open()
                For i As Integer = 0 To listNameTbl.Count - 1
                    nums = listNumGLR(i)
                    ' Substring test against the comma list described at listNumGLR. A table
                    ' already in ds is removed before the fresh one is added, so a second call
                    ' replaces the dictionaries instead of failing on a duplicate table name.
                    If nums.Contains(номерГЛР_безООПТ) Then
                        Using adp As New OleDbDataAdapter(listQuerries(i), connect_Main)
                            Dim dt As New DataTable(listNameTbl(i))
                            adp.Fill(dt)
                            If ds.Tables.Contains(listNameTbl(i)) Then ds.Tables.Remove(listNameTbl(i))
                            ds.Tables.Add(dt)
                        End Using
                    End If
                Next
            End Using


            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

#Region "ИзменитьВход"

    ''' <summary>
    ''' Запись в таблицу входа
    ''' 
    ''' </summary>
    ''' <param name="param"></param>
    ''' <param name="codeSub"></param>
    ''' <param name="codeLesn"></param>
    ''' <remarks></remarks>
    Sub ИзменитьВход(param As Boolean, codeSub As String, codeLesn As String)
        ' With param True and a subject code, one row (subject, district) is appended to Вход by
        ' position and КодСубъекта is updated; existing rows are not removed here. With param
        ' False nothing is written. m_ДоступнФормы(param) runs in both cases, so the form state
        ' always follows param.
        If param = True Then
            If Not String.IsNullOrEmpty(codeSub) Then
                Using connect As New OleDbConnection(String.Format(strConnBD, strBD))
                    connect.Open()
                    Dim cmd As New OleDbCommand With {.Connection = connect}
                    cmd.CommandText = String.Format("INSERT INTO Вход VALUES('{0}','{1}')", Replace(codeSub, "'", "''"), Replace(codeLesn, "'", "''"))
                    cmd.ExecuteNonQuery()
                    'запоминаем код субъекта
                    КодСубъекта = codeSub
                End Using

            End If

        End If
        m_ДоступнФормы(param)
    End Sub

#End Region

#Region "ОчиститьВход"
    ''' <summary>
    ''' "Очистка таблиц при - удалении данных db, связанных с настройкой организации, или с изменением организации"
    ''' </summary>
    ''' <returns></returns>
    Function ОчиститьВход(tag_ As String) As Boolean

        ' tag_ "8" means clearing data: Вход and ПериодОтчета are kept and the forms stay
        ' unlocked. Any other numeric tag means changing the organization: every table in
        ' listTables is emptied, entry rows included, and the forms go back to set-up. A
        ' non-numeric tag makes CDbl throw, and the catch reports a failure.
        Try
            Dim msg As DialogResult = MessageBox.Show("ВНИМАНИЕ!" & vbCrLf &
                    "При " & IIf(CDbl(tag_) = 8, "очистке БД",
                                 "изменении наименования организации") & " будут удалены все данные! " & vbCrLf &
                    "Для продолжения нажмите ДА." & vbCrLf &
                    "Для отмены нажмите" & ChrW(160) & "НЕТ.", IIf(CDbl(tag_) = 8, "Очистка БД " & номерГЛР_безООПТ & "-ГЛР", "Смена организации"),
                                                      MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            ' Answering No returns False before any table is touched.
            If msg = DialogResult.No Then Return False




            Dim cmd As New OleDbCommand

            Using connect As New OleDbConnection(String.Format(strConnBD, strBD))
                connect.Open()

                'Очищаем БД
                For Each nameTable As String In listTables
                    If CDbl(tag_) = 8 And {"Вход", "ПериодОтчета"}.Contains(nameTable) Then Continue For 'при очистке данных Вход и ПериодОтчета не трогаем
                    cmd = New OleDbCommand With {.Connection = connect}
                    cmd.CommandText = String.Format("DELETE FROM {0}", nameTable)
                    cmd.ExecuteNonQuery()
                Next

            End Using

            ' WriterTXT with Param False overwrites the protocol with one empty line, so each
            ' clear starts a fresh protocol.
            WriterTXT(fileProtocol, "", False)

            'при смене организации блокируем формы
            If CDbl(tag_) <> 8 Then m_ДоступнФормы(False)
            MsgBox(IIf(CDbl(tag_) = 8, "Данные очищены", "Программа готова к настройке организации."), vbInformation, "Выполнено")

            Return True
        Catch ex As Exception
            MsgBox("Ошибка при попытке очистить БД", vbExclamation, "Oшибка")
            Return False
        End Try

    End Function


#End Region

#Region "ReaderTXT -Читаем TXT и помещаем в список"

    Function ReaderTXT(ByRef nameFile As String) As List(Of String)
        Dim listLines As New List(Of String)
        Dim strLineField As String = ""
        ' Reads the file with StreamReader's default encoding (UTF-8 unless a byte order mark says
        ' otherwise) and returns its lines without line endings; a missing file throws to the
        ' caller.
        Dim sReader As New StreamReader(nameFile)

        ' ReadLine returns Nothing at end of file, which ends the loop; that final Nothing is not
        ' added.
        Do Until strLineField Is Nothing
            strLineField = sReader.ReadLine()
            If strLineField IsNot Nothing Then listLines.Add(strLineField)
        Loop

        sReader.Close()
        Return listLines

    End Function


#End Region

#Region "ПроверкаСуществНеобхПапок() -Существующие папки "
    Function m_ПроверкаСуществНеобхПапок() As Boolean

        ' АрхивыДляПересылки and Загрузка are created when missing; any other folder of
        ' nameFolders that is missing stops start-up with a message, and the method returns False
        ' at the first such folder without checking the rest.
        For Each folder As String In nameFolders

            If Not IO.Directory.Exists(Application.StartupPath & "\" & folder) Then
                If {"АрхивыДляПересылки", "Загрузка"}.Contains(folder) Then
                    IO.Directory.CreateDirectory(Application.StartupPath & "\" & folder)
                Else
                    MsgBox("Невозможно запустить программу: " & vbNewLine & "в директории с программой нет папки " & folder & ", необходимой для работы программы!", vbExclamation, "Запуск")
                    Return False
                End If

            End If
        Next

        Return True
    End Function
#End Region

#Region "ВзятьПериодОтчета() -  "
    Function ВзятьПериодОтчета() As String
        Try

            ' Returns the first column of the first ПериодОтчета row as text; the Return inside
            ' Using still closes the connection. With no rows, or after an error shown in a
            ' message box, the result is "".
            Using connect As New OleDbConnection(String.Format(strConnBD, strBD))
                connect.Open()
                Dim cmd As New OleDbCommand("SELECT * FROM ПериодОтчета", connect)
                Dim dr As OleDbDataReader = cmd.ExecuteReader
                If dr.HasRows Then
                    While dr.Read
                        Return dr(0)
                    End While


                End If

            End Using

        Catch ex As Exception
            MsgBox("Ошибка при взятии инфо об периоде отчета: " & vbNewLine & ex.Message, vbExclamation, "Oшибка")
        End Try

        Return ""

    End Function
#End Region

#Region "ВводПериодОтчета() - ввод даты отчёта"
    ''' <summary>
    '''ВводПериодОтчета() - ввод даты отчёта
    ''' </summary>
    ''' <param name="dateReport">Дата вибранная пользователем @"yyyy.MM.dd"</param>
    ''' <remarks></remarks>
    Sub ВводПериодОтчета(dateReport As String)
        Try
            ' Keeps one stored period: the table is emptied and the new date inserted. dateReport
            ' is parsed with the current culture, and the parts are placed month first, then day,
            ' then year, because a Jet #...# date literal is read in that order whatever the
            ' locale.
            Using connect As New OleDbConnection(String.Format(strConnBD, strBD))
                connect.Open()

                Dim cmd As New OleDbCommand With {.Connection = connect}
                cmd.CommandText = "DELETE FROM ПериодОтчета"
                cmd.ExecuteNonQuery()

                cmd.CommandText = String.Format("INSERT INTO ПериодОтчета VALUES (#{1}/{0}/{2}#)", Date.Parse(dateReport).Day, Date.Parse(dateReport).Month, Date.Parse(dateReport).Year)
                cmd.ExecuteNonQuery()

            End Using

        Catch ex As Exception
            MsgBox("Ошибка при вводе отчета: " & vbNewLine & ex.Message, vbExclamation, "Oшибка")
        End Try
    End Sub
#End Region

#Region "ИНФО-таблица Данные- -ГЛР"
    Public Function nameColumns() As String()
        ' Returns column captions for the current base number in the order the data grid shows
        ' them; an unknown number yields a one-element array holding an empty string. For 14 there
        ' are 15 captions, the same cell count deleteRow requires of a grid row.
        If номерГЛР_безООПТ = "9" Then
            Return New String() {"КС", "КЛ", "Лесничество", "id",
                                     "Право пользования",
                                     "Заготовка древесины, га",
                                            "Заготовка древесины, тыс. куб. м",
                                     "Заготовка древесины при остальных видах, тыс. куб. м",
                                     "Заготовка живицы, тонн",
                                     "Заготовка и сбор недревесных лесн. ресурсов, га",
                                            "Заготовка пищевых лесн. ресурсов и сбор лек. растений, га",
                                     "Осуществление видов дея-ти в сфере охотнич. хоз-ва, га",
                                            "Ведение сельского хоз-ва, га",
                                     "Осуществление научно- исследоват. дея-ти, га",
                                            "Осуществление рекреационной дея-ти, га",
                                     "Создание лесн. плантаций и их экспл-ия, га",
                                            "Выращивание лесн. плодовых, ягодных и пр. растений, га",
                                     "Осуществление геолог. изуч. недр, разведка и добыча пол. иск., га",
                                            "Строительство и экспл-ия водохранилищ и иных вод. объектов, га",
                                     "Строительство, рекон-ия, экспл-ия лин. объектов, га",
                                     "Переработка древесины и иных лесн. ресурсов, га",
                                     "Осуществление религиозной дея-ти, га",
                                            "Выращивание посад. материала лесн. растений, тыс. шт",
                                     "Иные виды, га",
                                     "Выполнение изыск. работ, га"}
        ElseIf номерГЛР_безООПТ = "15" Then
            Return New String() {"КС", "КЛ", "Лесничество", "КM",
                                        "Виды мероприятий",
                                        "Ед. изм.",
                                    "Доступ",
                                    "Код стр.",
                                        "Сумма",
                                        "Сумма2",
                                        "Меньше",
                                    "НомерВкладки",
                                        "Годовой объем мероприятий, УСТАНОВЛЕННЫЙ лесным планом  или лесохозяйственным регламентом",
                                        "Годовой объем мероприятий, ВЫПОЛНЕННЫЙ, всего",
                                        "Годовой объем мероприятий, ВЫПОЛНЕННЫЙ, в том числе лицами, использующими леса"}
        ElseIf номерГЛР_безООПТ = "16" Then
            Return New String() {"КС", "КЛ", "Лесничество", "КM",
                                        "Виды мероприятий",
                                        "Ед. изм.",
                                    "Доступ",
                                    "Код стр.",
                                 "БольшеСуммы",
                                        "Вкладка",
                                        "Годовой объем мероприятий, УСТАНОВЛЕННЫЙ лесным планом  или лесохозяйственным регламентом",
                                        "Годовой объем мероприятий, ВЫПОЛНЕННЫЙ, всего",
                                        "Годовой объем мероприятий, ВЫПОЛНЕННЫЙ, в том числе лицами, использующими леса"}
        ElseIf номерГЛР_безООПТ = "4" Then
            Return New String() {"КС", "КЛ", "Лесничество", "Уч. лесничество",
                            "Реквизиты об определении лесничеств и их границ, номер",
                            "Реквизиты об определении лесничеств и их границ, дата",
                                    "Реквизиты о внесении изменений в приказы о границах, номер",
                            "Реквизиты о внесении изменений в приказы о границах, дата",
                            "Площадь, га",
                            "Кол-во лесн. кварталов, шт.",
                            "Кол-во лесотаксац. выделов, шт",
                            "Кроме того площадь лесов, без лесоустр-ва, га"}
        ElseIf номерГЛР_безООПТ = "8" Then
            Return New String() {"Лесничество", "КС", "КЛ", "КодКЛ", "КодВидаРубок", "Виды рубок",
                            "Доступ",
                            "Сумма",
                            "Сумма2",
                            "Ед. изм.",
                            "Код стр.",
                            "Объем РАСЧЁТНОЙ лесосеки, ВСЕГО",
                            "Объем РАСЧЁТНОЙ лесосеки по хвойному хоз-ву, ИТОГО",
                            "Объем РАСЧЁТНОЙ лесосеки по хвойному хоз-ву, в т.ч.: сосна",
                            "Объем РАСЧЁТНОЙ лесосеки по хвойному хоз-ву, в т.ч.: ель",
                            "Объем РАСЧЁТНОЙ лесосеки по хвойному хоз-ву, в т.ч.: др. породы",
                            "Объем РАСЧЁТНОЙ лесосеки по твёрдолиств. хоз-ву, ИТОГО",
                            "Объем РАСЧЁТНОЙ лесосеки по твёрдолиств. хоз-ву, в т.ч.: дуб",
                            "Объем РАСЧЁТНОЙ лесосеки по твёрдолиств. хоз-ву, в т.ч.: бук",
                            "Объем РАСЧЁТНОЙ лесосеки по твёрдолиств. хоз-ву, в т.ч.: ясень",
                            "Объем РАСЧЁТНОЙ лесосеки по твёрдолиств. хоз-ву, в т.ч.: др. породы",
                            "Объем РАСЧЁТНОЙ лесосеки по мягколиств. хоз-ву, ИТОГО",
                            "Объем РАСЧЁТНОЙ лесосеки по мягколиств. хоз-ву, в т.ч.: береза",
                            "Объем РАСЧЁТНОЙ лесосеки по мягколиств. хоз-ву, в т.ч.: осина",
                            "Объем РАСЧЁТНОЙ лесосеки по мягколиств. хоз-ву, в т.ч.: липа",
                            "Объем РАСЧЁТНОЙ лесосеки по мягколиств. хоз-ву, в т.ч.: др. породы",
                            "Объем ФАКТИЧЕСКОГО исп-ия, ВСЕГО",
                            "Объем ФАКТИЧЕСКОГО исп-ия по хвойному хоз-ву, ИТОГО",
                            "Объем ФАКТИЧЕСКОГО исп-ия по хвойному хоз-ву, в т.ч.: сосна",
                            "Объем ФАКТИЧЕСКОГО исп-ия по хвойному хоз-ву, в т.ч.: ель",
                            "Объем ФАКТИЧЕСКОГО исп-ия по хвойному хоз-ву, в т.ч.: др. породы",
                            "Объем ФАКТИЧЕСКОГО исп-ия по твёрдолиств. хоз-ву, ИТОГО",
                            "Объем ФАКТИЧЕСКОГО исп-ия по твёрдолиств. хоз-ву, в т.ч.: дуб",
                            "Объем ФАКТИЧЕСКОГО исп-ия по твёрдолиств. хоз-ву, в т.ч.: бук",
                            "Объем ФАКТИЧЕСКОГО исп-ия по твёрдолиств. хоз-ву, в т.ч.: ясень",
                            "Объем ФАКТИЧЕСКОГО исп-ия по твёрдолиств. хоз-ву, в т.ч.: др. породы",
                            "Объем ФАКТИЧЕСКОГО исп-ия по мягколиств. хоз-ву, ИТОГО",
                            "Объем ФАКТИЧЕСКОГО исп-ия по мягколиств. хоз-ву, в т.ч.: береза",
                            "Объем ФАКТИЧЕСКОГО исп-ия по мягколиств. хоз-ву, в т.ч.: осина",
                            "Объем ФАКТИЧЕСКОГО исп-ия по мягколиств. хоз-ву, в т.ч.: липа",
                            "Объем ФАКТИЧЕСКОГО исп-ия по мягколиств. хоз-ву, в т.ч.: др. породы"}
        ElseIf номерГЛР_безООПТ = "14" Then
            Return New String() {"КС", "КЛ",
  "КодОЛС",
    "PRT",
  "КодПороды",
                           "Объект лес. семеноводства",
"Уч. лесничество",
"Урочище",
"Квартал",
"Выделы",
                "Площадь объекта лесного семеноводства, га",
                "Видовая порода",
                "Наличие аттестации (акт результатов)",
                "Вступление в стадию семеношения",
                "Количество, шт."}
        ElseIf номерГЛР_безООПТ = "17" Then
            Return New String() {"КС", "КЛ", "Лесничество", "id",
                                     "Тип дороги / Назначение дорог",
                                     "Ед. изм.",
                                     "Доступ",
                                     "Сумма",
                                     "Сумма2",
                                     "Всего",
                                     "Лесовозная, I-ЛВ",
                                     "Лесовозная, II-ЛВ",
                                     "Лесовозная, III-ЛВ",
                                     "Лесовозная, IV-ЛВ",
                                    "Лесовозная, " & vbCrLf & "всего",
                                    "Лесо-" & vbCrLf & "хозяйственная, I-ЛХ",
                                    "Лесо-" & vbCrLf & "хозяйственная, II-ЛХ",
                                    "Лесохозяйственная, всего",
                                    "Общего пользования, всего",
                                    "Общего пользования, в т.ч. на лесных участках в аренде"}
        Else
            Return {""}
        End If
    End Function

#End Region

#Region "Compress-Decompress files"

    ''' <summary>
    '''  сжатие
    ''' </summary>
    ''' <param name="nameFile"></param>
    ''' <remarks></remarks>
    Private Sub Compress(ByVal nameFile As String)

        ' Writes <path>.zip next to the source as a single GZip stream. Hidden files and files
        ' whose extension is already .zip are skipped, so a call on an existing archive does not
        ' wrap it again.
        Dim fileToCompress As FileInfo = New FileInfo(nameFile)
        Using originalFileStream As FileStream = fileToCompress.OpenRead()
            If (File.GetAttributes(fileToCompress.FullName) And FileAttributes.Hidden) <> FileAttributes.Hidden And fileToCompress.Extension <> ".zip" Then
                Using compressedFileStream As FileStream = File.Create(fileToCompress.FullName + ".zip")
                    Using compressionStream As GZipStream = New GZipStream(compressedFileStream, CompressionMode.Compress)
                        originalFileStream.CopyTo(compressionStream)
                        Console.WriteLine("Compressed {0} from {1} to {2} bytes.", fileToCompress.Name, fileToCompress.Length.ToString(), compressedFileStream.Length.ToString())
                    End Using
                End Using
            End If
        End Using
    End Sub

    ''' <summary>
    ''' разжатие файла рядом с архивом
    ''' </summary>
    ''' <param name="fi"></param>
    ''' <remarks></remarks>
    Private Sub Decompress(ByVal fi As FileInfo)
        ' Writes the inflated content to the same path without its last extension, for example
        ' a.mdb.zip becomes a.mdb, overwriting any existing file of that name.
        Using originalFileStream As FileStream = fi.OpenRead()
            Dim currentFileName As String = fi.FullName

            ' Create the decompressed file.
            Dim newFileName As String = currentFileName.Remove(currentFileName.Length - fi.Extension.Length)
            Using decompressedFileStream As FileStream = File.Create(newFileName)
                Using decompressionStream As GZipStream = New GZipStream(originalFileStream, CompressionMode.Decompress)
                    decompressionStream.CopyTo(decompressedFileStream)
                    Console.WriteLine("Decompressed: {0}", fi.Name)
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' запись одного файла (имя и содержимое) в сжатый поток
    ''' </summary>
    ''' <param name="sDir"></param>
    ''' <param name="sRelativePath"></param>
    ''' <param name="zipStream"></param>
    ''' <remarks></remarks>
    Sub CompressFile(ByVal sDir As String, ByVal sRelativePath As String, ByVal zipStream As GZipStream)
        ' Compress file name   
        Dim chars As Char() = sRelativePath.ToCharArray()
        ' Record layout shared with DecompressFile: the name length as Int32 bytes, then each
        ' character of the relative path, then the content length as Int32 bytes and the content
        ' itself. Both sides size a character with Marshal.SizeOf(GetType(Char)), so writer and
        ' reader have to keep the same size for records to line up.
        zipStream.Write(BitConverter.GetBytes(chars.Length), 0, Marshal.SizeOf(GetType(Int32)))
        For Each c As Char In chars
            zipStream.Write(BitConverter.GetBytes(c), 0, Marshal.SizeOf(GetType(Char)))
        Next

        ' Compress file content
        Dim bytes As Byte() = File.ReadAllBytes(Path.Combine(sDir, sRelativePath))
        ' The whole file is read into memory first, so its length has to fit in the Int32 prefix
        ' and in one byte array.
        zipStream.Write(BitConverter.GetBytes(bytes.Length), 0, Marshal.SizeOf(GetType(Int32)))
        zipStream.Write(bytes, 0, bytes.Length)
    End Sub

    ''' <summary>
    ''' декомпрессию
    ''' </summary>
    ''' <param name="sDir"></param>
    ''' <param name="zipStream"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function DecompressFile(ByVal sDir As String, ByVal zipStream As GZipStream) As Boolean
        'Decompress file name
        Dim bytes As Byte() = New Byte(Marshal.SizeOf(GetType(Int32))) {}
        ' Reads one record written by CompressFile and creates its file under sDir. It returns
        ' False when fewer bytes than an Int32 arrive for the name length, which is how a caller
        ' can tell the stream has ended.
        Dim Readed As Integer = zipStream.Read(bytes, 0, Marshal.SizeOf(GetType(Int32)))

        If Readed < Marshal.SizeOf(GetType(Int32)) Then
            Return False
        End If

        Dim iNameLen As Integer = BitConverter.ToInt32(bytes, 0)
        bytes = New Byte(Marshal.SizeOf(GetType(Char))) {}
        Dim sb As New System.Text.StringBuilder()
        For i As Integer = 0 To iNameLen - 1
            zipStream.Read(bytes, 0, Marshal.SizeOf(GetType(Char)))
            Dim c As Char = BitConverter.ToChar(bytes, 0)
            sb.Append(c)
        Next
        Dim sFileName As String = sb.ToString()

        'Decompress file content
        bytes = New Byte(Marshal.SizeOf(GetType(Int32))) {}
        zipStream.Read(bytes, 0, Marshal.SizeOf(GetType(Int32)))

        Dim iFileLen As Integer = BitConverter.ToInt32(bytes, 0)

        bytes = New Byte(iFileLen) {}
        zipStream.Read(bytes, 0, iFileLen)

        ' The relative path from the record is combined with sDir, and missing folders along it
        ' are created before the file is written, replacing a file of the same name.
        Dim sFilePath As String = Path.Combine(sDir, sFileName)
        Dim sFinalDir As String = Path.GetDirectoryName(sFilePath)
        If Not Directory.Exists(sFinalDir) Then
            Directory.CreateDirectory(sFinalDir)
        End If

        Using outFile As New FileStream(sFilePath, FileMode.Create, FileAccess.Write, FileShare.None)
            outFile.Write(bytes, 0, iFileLen)
        End Using
        Return True
    End Function


    Sub CompressDirectory(ByVal sInDir As String, ByVal sOutFile As String)
        ' Packs every file under sInDir, subfolders included, into one GZip stream of CompressFile
        ' records. iDirLen is the prefix length to strip: for C:\in it is 6 and for C:\in\ also 6,
        ' so C:\in\a\b.txt is stored as a\b.txt either way.
        Dim sFiles As String() = Directory.GetFiles(sInDir, "*.*", SearchOption.AllDirectories)
        Dim iDirLen As Integer = IIf(sInDir(sInDir.Length - 1) = Path.DirectorySeparatorChar, sInDir.Length, sInDir.Length + 1)

        Using outFile As New FileStream(sOutFile, FileMode.Create, FileAccess.Write, FileShare.None)
            Using Str As New GZipStream(outFile, CompressionMode.Compress)
                For Each sFilePath As String In sFiles
                    Dim sRelativePath As String = sFilePath.Substring(iDirLen)
                    CompressFile(sInDir, sRelativePath, Str)
                Next
            End Using
        End Using
    End Sub
#End Region

#Region "m_ВзятьИнфоВход() -Кода базы;Лесничества; Субъекта; Версия и Код базы"
    ''' <summary>
    ''' m_ВзятьИнфоВход() -Кода базы;Лесничества; Субъекта; Версия и Код базы
    ''' </summary>
    ''' <param name="КодСубъекта"></param>
    ''' <param name="КодЛесничества"></param>
    ''' <returns></returns>
    Function m_ВзятьИнфоВход(ByRef КодСубъекта As String, ByRef КодЛесничества As String) As Boolean
        ' The ByRef parameters carry the same names as the program-wide subject and district codes
        ' and hide them inside this function, so the codes are written to whatever variables the
        ' caller passes, while accVersionCur and accCodeBase are set directly. Both codes are
        ' reset to "" first; an empty Вход or Версия table leaves them empty and still returns
        ' True, and with several rows the last row wins.
        Try
            КодСубъекта = ""
            КодЛесничества = ""

            Using connect As New OleDbConnection(String.Format(strConnBD, strBD))
                connect.Open()
                '-------------------------------------------------------------------
                Dim cmd As New OleDbCommand("SELECT Вход.КодСубъектаРФ, Вход.КодЛесничества, Версия.Версия, Версия.КодБазы FROM Вход, Версия;", connect)
                Dim dr As OleDbDataReader = cmd.ExecuteReader
                If dr.HasRows Then
                    While dr.Read
                        КодСубъекта = dr(0).ToString
                        КодЛесничества = dr(1).ToString
                        'Словари используются для выборки по Версия
                        accVersionCur = dr(2).ToString
                        accCodeBase = dr(3).ToString
                    End While
                End If
                dr.Close()

            End Using

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
#End Region

#Region "СЖАТЬ БАЗУ ДАННЫХ"
    '-25.05.2011
    Public Sub СжатьБазу()
        Try
            ' Compacts strBD through JRO: Jet writes a compacted copy named with _Temp before the
            ' extension, for example a.mdb gives a_Temp.mdb; the copy then replaces the original
            ' and is deleted. Left and Right with 4 expect a three-letter extension after the dot.
            Dim db1 As String = strBD
            Dim db2 As String = Left(db1, Len(db1) - 4) & "_Temp" & Right(db1, 4)
            Dim jroDb = New JetEngine
            jroDb.CompactDatabase(" Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & db1 & ";Jet OLEDB:Engine Type=5",
                                    " Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & db2 & ";Jet OLEDB:Engine Type=5")
            FileCopy(db2, db1)
            Kill(db2)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


#End Region

#Region "WriterTXT(nameFile As String, strNew As String, Optional Param As Boolean = True)"


    Sub WriterTXT(ByRef nameFile As String, ByRef strNew As String, Optional Param As Boolean = True)

        Try
            ' Creates the file when missing, then writes strNew and a line ending in code page
            ' 1251: Param True appends, False replaces the content. Every exception is swallowed,
            ' so a failed protocol write never interrupts the caller.
            If Not File.Exists(nameFile) Then Dim fs As FileStream = File.Create(nameFile) : fs.Close()


            Using writerApp As StreamWriter = New StreamWriter(nameFile, Param, System.Text.Encoding.GetEncoding(1251))
                writerApp.WriteLine(strNew)
                writerApp.Dispose()
                writerApp.Close()

            End Using


        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>Ends the Notepad windows that show nameFile, and only those.</summary>
    Sub closeNotepadTXT(nameFile As String)
        For Each p As Process In Process.GetProcessesByName("notepad")
            ' The match is a substring test of the window title against the file name without
            ' extension, so a Notepad window whose title contains that text for any other reason
            ' is ended too; Kill ends the process without asking to save.
            If p.MainWindowTitle.Contains(Path.GetFileNameWithoutExtension(nameFile)) Then p.Kill()
        Next
    End Sub

    Public Function deleteFileTXT(nameFile As String) As Boolean
        Try
            ' Matching Notepad windows are ended before the delete. Returns True also when the
            ' file did not exist, and False only when ending a process or deleting throws.
            If File.Exists(nameFile) Then
                closeNotepadTXT(nameFile)
                File.Delete(nameFile)
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

#End Region

#Region "checkDate Если нет данных в таблицах то Файл не создаем- Формируем Архив"
    ''' <summary>
    ''' Проверка на пустоту бд
    ''' </summary>
    ''' <returns></returns>
    Function checkData() As Boolean
        Dim accAmount As Integer = 0
        Dim accCount As Integer = 0
        ' listTblPlus starts with an empty suffix so the main data table is always counted; number
        ' 14 adds _Плюс. The result is True when the tables together hold at least one row with a
        ' subject code, and False when they are empty or on any error.
        Dim listTblPlus As New List(Of String) From {""}
        If номерГЛР = "14" Then listTblPlus.Add("_Плюс")


        Try
            Using connect As New OleDbConnection(String.Format(strConnBD, strBD))
                connect.Open()
                '-------------проверяем есть ли данные в таблице данные при (номерГЛР) в ГЛАВНОЙ БД------
                For Each str As String In listTblPlus
                    Dim cmd As New OleDbCommand(String.Format("SELECT Count(КодСубъектаРФ) AS Cnt FROM Данные_{0}ГЛР{1};", номерГЛР_безООПТ, str), connect)
                    accCount = cmd.ExecuteScalar()
                    accAmount += accCount
                Next

            End Using
            Return accAmount > 0

        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

#Region "Создать БД из БД_XXX_ГЛР_X.X...  - Переименовываем ХХХ"

    Sub m_СоздатьБДПоНомеруГЛР()

        ' Works only while strBD still names a template file, recognised by XXX in its name; for a
        ' working database it returns at once.
        If strBD.Contains("XXX") = False Then
            Exit Sub
        End If

        Dim accCodeBaseVersion As String = ""
        dict_Version.TryGetValue(номерГЛР, accCodeBaseVersion)

        ' The variant comes from the suffix of номерГЛР, tested ООПТ first, then МО, then ГЛ.
        ' Example: 15_МО with version 2.0 gives БД_15_ГЛР_МО_2.0; plain 4 with version 1.0 gives
        ' БД_4_ГЛР_1.0; a number missing from dict_Version gives an empty version part.
        Dim accProject As String = IIf(номерГЛР.Contains("ООПТ"), "ООПТ", IIf(номерГЛР.Contains("МО"), "МО", IIf(номерГЛР.Contains("ГЛ"), "ГЛ", "")))

        Dim nameBD_new As String = "БД_" & номерГЛР_безООПТ & "_ГЛР_" & accProject & IIf(accProject = "", "", "_") & accCodeBaseVersion
        Dim nameBD_copy As String = ""

        Dim dirCur As String = Application.StartupPath

        ' An existing target file is deleted first, so the next test always finds it missing and
        ' the copy is rebuilt from the template each time.
        If File.Exists(dirCur & "\" & nameBD_new & ".mdb") Then File.Delete(dirCur & "\" & nameBD_new & ".mdb")

        If File.Exists(dirCur & "\" & nameBD_new & ".mdb") = False Then 'тоесть БЕЗВЕРСИИ
            ' The template is looked up as БД_XXX_ГЛР_X.X.mdb, or with _<variant> before .mdb,
            ' while the copy itself is taken from strBD as the caller set it.
            If File.Exists(dirCur & "\БД_XXX_ГЛР_X.X" & IIf(accProject = "", "", "_") & accProject & ".mdb") = False Then
                MsgBox("Нечего не могу сделать, пардон")
            Else

                File.Copy(strBD, dirCur & "\" & nameBD_new & ".mdb")
                '2 имя новое
                Using connect As New OleDbConnection(String.Format(strConnBD, dirCur & "\" & nameBD_new & ".mdb"))
                    connect.Open()
                    ' L_program.mySQL is run once on the fresh copy; an error is only shown, and
                    ' the copy stays in place.
                    Dim cmd As New OleDbCommand With {.Connection = connect, .CommandText = L_program.mySQL}
                    Try
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        MsgBox("Ошибка при создании копий БД: " & vbNewLine & ex.Message, vbExclamation, "Ошибка")
                    Finally
                    End Try

                End Using
            End If

        End If

    End Sub
#End Region

#Region "Обновить Словари"
    ''' <summary>
    '''  Обновить Словари -
    ''' </summary>

    Public Sub m_ОбновитьСловари()

        ' Keys are written as numbers but stored as strings in this Dictionary(Of String, String),
        ' and GetColumns converts them back to its Integer parameter. Each value is both the Excel
        ' sheet name and the target table name, so the workbook needs sheets named exactly like
        ' the three dictionary tables.
        Dim dictSls As Dictionary(Of String, String) = New Dictionary(Of String, String) From {
        {1, "Словарь_УчастковыхЛесничеств"},
        {3, "Словарь_СубъектовРФ"},
        {2, "Словарь_Лесничеств"}
        }
        Dim adp As New OleDbDataAdapter()

        Dim codes As String = ""
        Dim nameTable As String

        Dim strFields As String
        Dim accName As String
        Try
            Cursor.Current = Cursors.WaitCursor


            'Открываем Файл словарей
            Dim dlg As New OpenFileDialog() With {
                                                                          .Title = "Выбор файла для загрузки словаря ",
                                                                          .InitialDirectory = Application.StartupPath,
                                                                          .Filter = "Microsoft Excel (*.xls)|*.xls",
                                                                          .FilterIndex = 1,
                                                                          .Multiselect = False,
                                                                          .RestoreDirectory = True,
                                                                          .AutoUpgradeEnabled = False
                                                                          }
            If dlg.ShowDialog = DialogResult.OK Then
                Cursor.Current = Cursors.WaitCursor
                ' All deletes and inserts into the main database, plus the journal entry, run in
                ' one transaction, so a failing sheet rolls back every dictionary, including those
                ' already refilled.
                Using connect As New OleDbConnection(String.Format(strConnBD, strBD))
                    connect.Open()
                    Dim tran As OleDbTransaction = connect.BeginTransaction(IsolationLevel.ReadCommitted)


                    Dim cmd As New OleDbCommand
                    cmd.Connection = connect
                    cmd.Transaction = tran
                    Try
                        '--- 1Соединение с EXCEL 
                        Dim cnlite As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dlg.FileName & ";Extended Properties=""Excel 8.0;HDR=YES;"""
                        ' The workbook is opened through Jet's Excel 8.0 driver with HDR=YES, so
                        ' the first row of each sheet supplies the column names the SELECT list
                        ' from GetColumns has to match.
                        Using connect_XL As New OleDbConnection(cnlite)
                        '3-------Очищаем и заполняем
                        connect_XL.Open()
                        For Each _key_ As KeyValuePair(Of String, String) In dictSls
                            'имя листа Excel и таблица словаря
                            accName = "[" & _key_.Value & "$]"
                            ' The same column list is used to read the sheet and to write the
                            ' table, so the value order built from dt.Columns matches the INSERT
                            ' column list.
                            nameTable = _key_.Value
                            strFields = GetColumns(_key_.Key)
                            '-1-очищаем таблицу словаря
                            cmd.CommandText = "DELETE * FROM " & nameTable
                            cmd.ExecuteNonQuery()
                            'данные заполняем
                            Dim cmd_XL As New OleDbCommand("SELECT " & strFields & " FROM " & accName, connect_XL)
                            Dim dt As New DataTable
                            Dim adp_XL As New OleDbDataAdapter(cmd_XL)
                            'заполняем словарь
                            adp_XL.Fill(dt)
                            'записываем строки в таблицу словаря
                            For Each ssr As DataRow In dt.Rows
                                codes = ""

                                For i As Integer = 0 To dt.Columns.Count - 1
                                    ' Values go in as quoted text with quotes doubled, and empty
                                    ' values in columns whose name contains Дата become NULL.
                                    ' Example: a row with 50 and Name'X gives VALUES
                                    ' ('50','Name''X') once Substring(1) has dropped the leading
                                    ' comma.
                                    codes &= IIf(dt.Columns(i).ColumnName.Contains("Дата") And ssr(i).ToString = "", ", NULL", ",'" & ssr(i).ToString.Replace("'", "''") & "'")
                                Next

                                cmd.CommandText = String.Format("INSERT INTO {0} ({1}) VALUES ({2})", nameTable, strFields, codes.Substring(1))
                                cmd.ExecuteNonQuery()
                            Next
                        Next

                        '--- сделкаем запись в ЖУРНАЛ ЗАГРУЗКИ СЛОВАРЕЙ
                        cmd.CommandText = "DELETE * FROM Журнал_Загрузки_Словарей;"
                        cmd.ExecuteNonQuery()
                        ' The journal keeps only the latest load: it is emptied and one row
                        ' written with the file name, the load time as yyyy.MM.dd HH:mm text and
                        ' the full path in Статус.
                        cmd.CommandText = "INSERT INTO Журнал_Загрузки_Словарей (Имя_Файла, Дата_Загрузки, Статус) VALUES('" & Path.GetFileName(dlg.FileName).Replace("'", "''") & "', '" & Format(Now, "yyyy.MM.dd HH:mm") & "', '" & dlg.FileName.Replace("'", "''") & "')"
                        cmd.ExecuteNonQuery()

                        tran.Commit()
                        connect_XL.Close()
                        End Using

                    Catch ex As Exception
                        tran.Rollback()
                        MsgBox(ex.Message)
                    Finally
                        connect.Close()
                        cmd.Dispose()
                    End Try
                End Using

                MsgBox("Работа завершена.", vbInformation, "Обновление словарей")
            Else
                MsgBox("Загрузка отменена.", vbInformation, "Обновление словарей")

            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation, "Загрузка словарей")
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Назначаем обязательные поля (они == названию колонок таблицы_СЛОВАРЬ)
    ''' </summary>
    ''' <param name="nm"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetColumns(nm As Integer) As String
        Try
            ' Maps a sheet key to the comma list of columns read from that sheet and written to
            ' its table: 3 for subjects, 2 for districts, 1 for local districts. Any other key
            ' gives an empty list.
            Select Case nm
                Case 3
                    Return "КодСубъектаРФ, НаименованиеСубъектаРФ"
                Case 2
                    Return "КодСубъектаРФ, КодЛесничества, НаименованиеЛесничества"
                Case 1
                    Return "КодСубъектаРФ, КодЛесничества, КодУчЛесничества, НаименованиеУчЛесничества"
                Case Else
                    Return ""
            End Select
        Catch ex As Exception
            Return ""
        End Try

    End Function

#End Region

#Region "удаляем строки с таблицы сгенерированные автоматически (62 приложение)"
    Function deleteRow(modeDel As String, dtRow As System.Windows.Forms.DataGridViewRow) As Boolean
        Dim valueColumn As Integer = 0
        ' listColumns is indexed by grid cell position: cell k of the row is compared with
        ' listColumns(k), so this order has to follow the grid's column order for 14.
        Dim listColumns As New List(Of String) From {
                                                 "КодСубъектаРФ",
                                                 "КодЛесничества",
                                                 "КодОбъектаЛС",
                                                 "PRT",
                                                 "КодПороды",
                                                 "Наименование",
                                                 "НаименованиеУчЛесничества",
                                                 "Урочище",
                                                 "Квартал",
                                                 "Выделы"
                                                }

        ' Cell positions used in the WHERE clause. modeDel "1" targets Данные_14ГЛР and matches
        ' district, object code, local district, tract, quarter and plots (positions 1, 2 and 6 to
        ' 9); any other mode targets Данные_14ГЛР_Плюс and uses the species code at position 4
        ' instead of the object code.
        Dim listNums_for_WHEREDelete As New List(Of Integer) From {1, 2, 6, 7, 8, 9}
        Dim listNums_for_WHEREDelet_Temp As New List(Of Integer) From {1, 4, 6, 7, 8, 9}
        Dim listNumsWHERE As New List(Of Integer)


        '1--указываем от какой таблицы сгенер таблицы удаляем строки   
        Dim sql As String = "DELETE FROM Данные_14ГЛР" & IIf(modeDel = "1", "", "_Плюс") & " WHERE "
        ' The subject code always comes from КодСубъекта, not from the row's first cell.
        Dim strWHERE As String = "КодСубъектаРФ='" & Replace(КодСубъекта, "'", "''") & "'"
        Try
            Using connect As New OleDbConnection(String.Format(strConnBD, strBD))

                ' The connection is opened before the row shape is checked; a row without exactly
                ' 15 cells returns False without deleting anything.
                connect.Open()
                '2--- формируем строку WHERE
                If (dtRow.Cells.Count = 15) = False Then
                    Return False
                End If
                listNumsWHERE = IIf(modeDel = "1", listNums_for_WHEREDelete, listNums_for_WHEREDelet_Temp)
                For Each numFor In listNumsWHERE


                    ' Each condition compares the cell value as text with quotes doubled; a cell
                    ' whose Value is Nothing makes ToString throw, and the catch returns False.
                    ' Example for mode 1: КодСубъектаРФ='50' AND КодЛесничества = '07' AND
                    ' КодОбъектаЛС = '1' and so on up to Выделы.
                    strWHERE &= String.Format(" AND {0} = '{1}'", listColumns(numFor), dtRow.Cells(numFor).Value.ToString.Replace("'", "''"))
                Next

                '--3 вставляем в строчку delete WHERE
                sql &= strWHERE

                Dim cmdDelRow As New OleDbCommand(sql, connect)
                cmdDelRow.ExecuteNonQuery()

            End Using
            Return True

        Catch ex As Exception
            Return False

        End Try
    End Function


#End Region

#Region "m_ИзменитьООПТ() Из "
    Function m_ИзменитьООПТ(mode As Boolean) As Boolean
        Dim strSql As String = ""
        Try
            ' Switching between the ООПТ and the ordinary district dictionary first runs the
            ' organization-change clear (tag 1); if the user declines, nothing changes and False
            ' is returned.
            If ОчиститьВход("1") = False Then Return False

            Using connect As New OleDbConnection(String.Format(strConnBD, strBD))
                connect.Open()

                Dim cmd As New OleDbCommand
                cmd.Connection = connect
                ' Словарь_Лесничеств is dropped and recreated by SELECT INTO from
                ' Словарь_Лесничеств_ООПТ when mode is True, or from Словарь_Лесничеств_Лесн
                ' otherwise; SELECT INTO creates the table anew, which is why the DROP has to come
                ' first.
                For Each table As String In {"Словарь_Лесничеств"}
                    '1 удаляем таб Словарь_Лесничеств'----------
                    strSql = String.Format("DROP TABLE {0};", table)
                    cmd.CommandText = strSql
                    cmd.ExecuteNonQuery()

                    '2 копируем в таб Словарь_Лесничеств Словарь_Лесничеств_ООПТ или Словарь_Лесничеств_Лесн

                    strSql = String.Format("SELECT * INTO {0} FROM {0}_{1};", table, IIf(mode, "ООПТ", "Лесн"))
                    cmd.CommandText = strSql
                    cmd.ExecuteNonQuery()
                Next


                '-Вносим изменной 
                cmd.CommandText = String.Format("UPDATE Версия SET ООПТ={0}", IIf(mode, "True", "False"))
                ' The ООПТ flag is set to match on every row of Версия.
                cmd.ExecuteNonQuery()
                connect.Close()
            End Using
            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

#End Region

#Region "удаляем строки с таблиц (16.....) которые пересчитываются"

    Sub n_УдалитьСтроки()

        ' Only number 16 has merged rows. The pairs are rebuilt from a scratch copy Данные_16ГЛР2,
        ' which must not exist beforehand because SELECT INTO fails on an existing table.
        If номерГЛР_безООПТ <> "16" Then Exit Sub
        'Таблица ГЛР_16_ прирезанная под 3 формы

        Dim codePairs As Dictionary(Of String, String) = New Dictionary(Of String, String) From {
        {"10200", "10400"},
        {"10600", "10700"},
        {"10300", "10500"}}

        Dim sql As String = ""
        Dim tableReader As OleDbDataReader
        Dim id As Integer = 0
        Using connect As New OleDbConnection(String.Format(strConnBD, strBD))

            connect.Open()
            ' All steps commit together or not at all, the scratch table included.
            Dim tran As OleDbTransaction = connect.BeginTransaction(IsolationLevel.ReadCommitted)
            Try
                Dim cmd_Vid As New OleDbCommand
                Dim cmd As New OleDbCommand

                cmd_Vid.Connection = connect
                cmd_Vid.Transaction = tran
                cmd.Transaction = tran

                cmd_Vid.CommandText = "SELECT * INTO Данные_16ГЛР2 FROM Данные_16ГЛР"
                cmd_Vid.ExecuteNonQuery()


                ' Deletes the pair codes and 11600; the loop below recreates only the first code
                ' of each pair, so after this method 11600 has no rows in Данные_16ГЛР.
                cmd_Vid.CommandText = "DELETE * FROM Данные_16ГЛР WHERE ((Данные_16ГЛР.КодВидыМероприятий) IN ('11600','10200','10400','10600','10700','10300','10500'))"
                cmd_Vid.ExecuteNonQuery()

                For Each pair As KeyValuePair(Of String, String) In codePairs


                    ' For each pair, the two codes are added up per subject and district and
                    ' written back under the first code only. For example, 10200 with 2 and 10400
                    ' with 3 become one 10200 row with 5, and no 10400 row remains. An empty
                    ' figure counts as 0, as the data screen shows it.
                    sql = "SELECT D16.КодСубъектаРФ, D16.КодЛесничества, Sum(IIf(D16.ОбъёмУстан Is Null,0,D16.ОбъёмУстан)) AS [Sum-ОбъёмУстан], Sum(IIf(D16.ОбъёмВыполнение Is Null,0,D16.ОбъёмВыполнение)) AS [Sum-ОбъёмВыполнение], Sum(IIf(D16.ОбъёмВыполнениеЛица Is Null,0,D16.ОбъёмВыполнениеЛица)) AS [Sum-ОбъёмВыполнениеЛица] FROM Данные_16ГЛР2 AS D16 " &
                            "WHERE (((D16.КодВидыМероприятий)='" & pair.Key & "' Or (D16.КодВидыМероприятий)='" & pair.Value & "')) " &
                            "GROUP BY D16.КодСубъектаРФ, D16.КодЛесничества;"


                    'суммируем пару строк по лесничествам
                    cmd.CommandText = sql
                    ' The reading command gets its connection here. On a connection with a pending
                    ' transaction, every command that runs must carry that transaction, which is
                    ' why both commands were given tran.
                    cmd.Connection = connect
                    tableReader = cmd.ExecuteReader


                    While tableReader.Read

                        ' Figures are turned into text and any decimal comma into a point, since a
                        ' Jet SQL number literal needs the point; subject and district codes are
                        ' quoted as text. Example: 2,5 is written as 2.5.
                        cmd_Vid.CommandText = String.Format("INSERT INTO Данные_16ГЛР (ОбъёмУстан, ОбъёмВыполнение, ОбъёмВыполнениеЛица  , КодСубъектаРФ , КодЛесничества   , КодВидыМероприятий )  VALUES ({0},{1},{2},'{3}','{4}','{5}') ",
                            Replace(tableReader.GetValue(2), ",", "."),
                            Replace(tableReader.GetValue(3), ",", "."),
                            Replace(tableReader.GetValue(4), ",", "."),
                            tableReader.GetValue(0),
                            tableReader.GetValue(1),
                            pair.Key
                            )

                        cmd_Vid.ExecuteNonQuery()
                    End While

                    tableReader.Close()

                Next
                ' The scratch table is dropped inside the same transaction, before the commit.
                cmd_Vid.CommandText = "DROP  TABLE  Данные_16ГЛР2 "
                cmd_Vid.ExecuteNonQuery()
                tran.Commit()
            Catch ex As Exception
                tran.Rollback()
                MsgBox(ex.Message, vbExclamation, "Error")
                MsgBox("Что-то пошло не так при пересчете значений строк", vbExclamation, "Ошибка в данных")
            Finally
                connect.Close()
            End Try


        End Using

    End Sub

#End Region

#Region "m_ПересчитатьСуммями() - пере Итоги"

    Sub m_ПересчитатьСуммы()

        ' Recomputes total rows of Данные_<n>ГЛР for 4, 8, 15 and 17 through a scratch table
        ' Данные_<n>ГЛР2; other numbers only pass through the scratch-table checks. When номерГЛР
        ' contains ООПТ the method returns at once unless the base number is 15.
        If (номерГЛР.Contains("ООПТ") Or номерГЛР.Contains("MO")) And номерГЛР_безООПТ <> "15" Then Exit Sub

        Using connect As New OleDbConnection(String.Format(strConnBD, strBD))
            connect.Open()
            Dim tran As OleDbTransaction = connect.BeginTransaction(IsolationLevel.ReadCommitted)


            Try
                Dim cmd As New OleDbCommand

                cmd.Connection = connect
                cmd.Transaction = tran


                ' Scratch table name, for example Данные_8ГЛР2; SELECT INTO below cannot create it
                ' while it exists, so a leftover copy is dropped first.
                Dim tableName As String = String.Format("Данные_{0}ГЛР2", номерГЛР_безООПТ)

                'Ищем существовали ли таблицы в пересоздании-их не должно съуществовать
                Dim booReturn As Boolean = False
                Dim tables As DataTable = connect.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

                For i As Integer = 0 To tables.Rows.Count - 1

                    For j As Integer = 0 To listTables.Count - 1
                        'если находим таблицу, отмечаем
                        If tables.Rows(i)("TABLE_NAME").ToString = tableName Then booReturn = True
                    Next
                Next

                If booReturn = True Then
                    cmd.CommandText = String.Format("DROP TABLE {0}", tableName)
                    cmd.ExecuteNonQuery()
                End If

                Select Case номерГЛР_безООПТ
                    Case Is = "4"


                        ' Only the table structure is kept for 4: the copy is emptied and refilled
                        ' with one ' ИТОГО' row per subject and district summing the non-total
                        ' rows. The UPDATE then copies those sums into the existing ' ИТОГО' rows,
                        ' matched on subject, district and the name with its leading space; a
                        ' district without such a row gets no new total. Example: local districts
                        ' of 100 and 50 ha give a total of 150 ha.
                        cmd.CommandText = "SELECT * INTO Данные_4ГЛР2 FROM Данные_4ГЛР"
                        cmd.ExecuteNonQuery()

                        cmd.CommandText = "DELETE FROM Данные_4ГЛР2"
                        cmd.ExecuteNonQuery()

                        cmd.CommandText = "INSERT INTO Данные_4ГЛР2(КодСубъектаРФ, КодЛесничества, НаименованиеУчЛесничества, Площадь, КолКвартал, КолВыдел)" &
                                        " SELECT КодСубъектаРФ, КодЛесничества, ' ИТОГО' AS Наименование_, Sum(Площадь) AS SumПлощадь, Sum(КолКвартал) AS SumКолКвартал, Sum(КолВыдел) AS SumКолВыдел" &
                                        " FROM Данные_4ГЛР" &
                                        " WHERE НаименованиеУчЛесничества<>' ИТОГО'" &
                                        " GROUP BY КодСубъектаРФ, КодЛесничества, ' ИТОГО'"
                        cmd.ExecuteNonQuery()

                        cmd.CommandText = "UPDATE Данные_4ГЛР INNER JOIN Данные_4ГЛР2 ON Данные_4ГЛР.КодСубъектаРФ = Данные_4ГЛР2.КодСубъектаРФ AND Данные_4ГЛР.КодЛесничества = Данные_4ГЛР2.КодЛесничества AND Данные_4ГЛР.НаименованиеУчЛесничества = Данные_4ГЛР2.НаименованиеУчЛесничества SET Данные_4ГЛР.Площадь = Данные_4ГЛР2.Площадь, Данные_4ГЛР.КолКвартал=Данные_4ГЛР2.КолКвартал , Данные_4ГЛР.КолВыдел=Данные_4ГЛР2.КолВыдел"
                        cmd.ExecuteNonQuery()

                    Case Is = "8"
                        cmd.CommandText = "SELECT * INTO Данные_8ГЛР2 FROM Данные_8ГЛР"
                        cmd.ExecuteNonQuery()

                        ' The copy loses every row that is itself a total, forest category 3 and
                        ' cut codes 100, 200 and 400, so the sums below are built from detail rows
                        ' only.
                        cmd.CommandText = "DELETE FROM Данные_8ГЛР2 WHERE КодКЛ='3' OR КодВидаРубок='100' Or Данные_8ГЛР2.КодВидаРубок='200' Or Данные_8ГЛР2.КодВидаРубок='400'"
                        cmd.ExecuteNonQuery()

                        ' Group totals in the copy are zeroed before being recomputed from the
                        ' species columns.
                        cmd.CommandText = "UPDATE Данные_8ГЛР2 SET РЛОбъёмВсего = 0, РЛОбъёмХвИтого=0, РЛОбъёмТвИтого=0, РЛОбъёмМяИтого=0, ФОбъёмВсего=0, ФОбъёмХвИтого=0, ФОбъёмТвИтого=0, ФОбъёмМяИтого=0"
                        cmd.ExecuteNonQuery()

                        ' Conifer totals add pine, spruce and others, hardwood totals oak, beech,
                        ' ash and others, softwood totals birch, aspen, lime and others, and the
                        ' Всего figures all eleven species columns. Example: pine 2, spruce 3 and
                        ' other conifers 1 give a conifer total of 6.
                        cmd.CommandText = "UPDATE Данные_8ГЛР2 SET РЛОбъёмХвИтого = (РЛОбъёмХвСосна + РЛОбъёмХвЕль + РЛОбъёмХвДругие), РЛОбъёмТвИтого = (РЛОбъёмТвДуб + РЛОбъёмТвБук+ РЛОбъёмТвЯсень+ РЛОбъёмТвДругие),  РЛОбъёмМяИтого = (РЛОбъёмМяБерёза + РЛОбъёмМяОсина + РЛОбъёмМяЛипа +РЛОбъёмМяДругие), РЛОбъёмВсего = (РЛОбъёмХвСосна + РЛОбъёмХвЕль + РЛОбъёмХвДругие + РЛОбъёмТвДуб + РЛОбъёмТвБук +РЛОбъёмТвЯсень+ РЛОбъёмТвДругие +РЛОбъёмМяБерёза + РЛОбъёмМяОсина +РЛОбъёмМяЛипа +РЛОбъёмМяДругие ), ФОбъёмХвИтого = (ФОбъёмХвСосна + ФОбъёмХвЕль + ФОбъёмХвДругие), ФОбъёмТвИтого = (ФОбъёмТвДуб + ФОбъёмТвБук+ ФОбъёмТвЯсень+ ФОбъёмТвДругие), ФОбъёмМяИтого = (ФОбъёмМяБерёза + ФОбъёмМяОсина + ФОбъёмМяЛипа +ФОбъёмМяДругие), ФОбъёмВсего = (ФОбъёмХвСосна + ФОбъёмХвЕль + ФОбъёмХвДругие + ФОбъёмТвДуб + ФОбъёмТвБук + ФОбъёмТвЯсень + ФОбъёмТвДругие + ФОбъёмМяБерёза + ФОбъёмМяОсина + ФОбъёмМяЛипа + ФОбъёмМяДругие) WHERE КодВидаРубок<>'100' Or КодВидаРубок<>'200' Or КодВидаРубок<>'400' AND КодКЛ<>'3';"
                        cmd.ExecuteNonQuery()

                        ' Adds one total row per subject, district and forest category except 3,
                        ' with the cut code made of the category code followed by 00, so category
                        ' 1 gives 100, summing every detail row of that category.
                        cmd.CommandText = "INSERT INTO Данные_8ГЛР2(КодСубъектаРФ, КодЛесничества, КодКЛ, КодВидаРубок, РЛОбъёмВсего, РЛОбъёмХвИтого, РЛОбъёмХвСосна, РЛОбъёмХвЕль, РЛОбъёмХвДругие, РЛОбъёмТвИтого, РЛОбъёмТвДуб, РЛОбъёмТвБук, РЛОбъёмТвЯсень, РЛОбъёмТвДругие, РЛОбъёмМяИтого, РЛОбъёмМяБерёза, РЛОбъёмМяОсина, РЛОбъёмМяЛипа, РЛОбъёмМяДругие, ФОбъёмВсего, ФОбъёмХвИтого, ФОбъёмХвСосна, ФОбъёмХвЕль, ФОбъёмХвДругие, ФОбъёмТвИтого, ФОбъёмТвДуб, ФОбъёмТвБук, ФОбъёмТвЯсень, ФОбъёмТвДругие, ФОбъёмМяИтого, ФОбъёмМяБерёза, ФОбъёмМяОсина, ФОбъёмМяЛипа, ФОбъёмМяДругие) " &
                          "SELECT КодСубъектаРФ, КодЛесничества, КодКЛ, КодКЛ + '00' As КодВидаРубок, Sum(РЛОбъёмВсего) AS SumРЛОбъёмВсего, Sum(РЛОбъёмХвИтого) AS SumРЛОбъёмХвИтого, Sum(РЛОбъёмХвСосна) AS SumРЛОбъёмХвСосна, Sum(РЛОбъёмХвЕль) AS SumРЛОбъёмХвЕль, Sum(РЛОбъёмХвДругие) AS SumРЛОбъёмХвДругие, Sum(РЛОбъёмТвИтого) AS SumРЛОбъёмТвИтого, Sum(РЛОбъёмТвДуб) AS SumРЛОбъёмТвДуб, Sum(РЛОбъёмТвБук) AS SumРЛОбъёмТвБук, Sum(РЛОбъёмТвЯсень) AS SumРЛОбъёмТвЯсень, Sum(РЛОбъёмТвДругие) AS SumРЛОбъёмТвДругие, Sum(РЛОбъёмМяИтого) AS SumРЛОбъёмМяИтого, Sum(РЛОбъёмМяБерёза) AS SumРЛОбъёмМяБерёза, Sum(РЛОбъёмМяОсина) AS SumРЛОбъёмМяОсина, Sum(РЛОбъёмМяЛипа) AS SumРЛОбъёмМяЛипа, Sum(РЛОбъёмМяДругие) AS SumРЛОбъёмМяДругие, Sum(ФОбъёмВсего) AS SumФОбъёмВсего, Sum(ФОбъёмХвИтого) AS SumФОбъёмХвИтого, Sum(ФОбъёмХвСосна) AS SumФОбъёмХвСосна, Sum(ФОбъёмХвЕль) AS SumФОбъёмХвЕль, Sum(ФОбъёмХвДругие) AS SumФОбъёмХвДругие, Sum(ФОбъёмТвИтого) AS SumФОбъёмТвИтого, Sum(ФОбъёмТвДуб) AS SumФОбъёмТвДуб, Sum(ФОбъёмТвБук) AS SumФОбъёмТвБук, Sum(ФОбъёмТвЯсень) AS SumФОбъёмТвЯсень, Sum(ФОбъёмТвДругие) AS SumФОбъёмТвДругие, Sum(ФОбъёмМяИтого) AS SumФОбъёмМяИтого, Sum(ФОбъёмМяБерёза) AS SumФОбъёмМяБерёза, Sum(ФОбъёмМяОсина) AS SumФОбъёмМяОсина, Sum(ФОбъёмМяЛипа) AS SumФОбъёмМяЛипа, Sum(ФОбъёмМяДругие) AS SumФОбъёмМяДругие " &
                          "FROM Данные_8ГЛР2 " &
                          "WHERE КодВидаРубок<>'100' And КодВидаРубок<>'200' And КодВидаРубок<>'400' " &
                          "GROUP BY КодСубъектаРФ, КодЛесничества, КодКЛ " &
                          "HAVING КодКЛ<>'3'"
                        cmd.ExecuteNonQuery()


                        ' Then adds category 3 rows that sum all categories per cut code: the code
                        ' is '3' plus the last two characters of the original, so 105 and 205 both
                        ' feed 305. The X00 rows inserted just before are included, so they roll
                        ' up into 300. Example: 105 with 5 and 205 with 4 give 305 with 9.
                        cmd.CommandText = "INSERT INTO Данные_8ГЛР2(КодСубъектаРФ, КодЛесничества, КодКЛ, КодВидаРубок, РЛОбъёмВсего, РЛОбъёмХвИтого, РЛОбъёмХвСосна, РЛОбъёмХвЕль, РЛОбъёмХвДругие, РЛОбъёмТвИтого, РЛОбъёмТвДуб, РЛОбъёмТвБук, РЛОбъёмТвЯсень, РЛОбъёмТвДругие, РЛОбъёмМяИтого, РЛОбъёмМяБерёза, РЛОбъёмМяОсина, РЛОбъёмМяЛипа, РЛОбъёмМяДругие, ФОбъёмВсего, ФОбъёмХвИтого, ФОбъёмХвСосна, ФОбъёмХвЕль, ФОбъёмХвДругие, ФОбъёмТвИтого, ФОбъёмТвДуб, ФОбъёмТвБук, ФОбъёмТвЯсень, ФОбъёмТвДругие, ФОбъёмМяИтого, ФОбъёмМяБерёза, ФОбъёмМяОсина, ФОбъёмМяЛипа, ФОбъёмМяДругие) " &
                          "SELECT КодСубъектаРФ, КодЛесничества, '3' AS КодКЛ, '3'+Mid(КодВидаРубок,2,2) AS КодВидаРубок_, Sum(РЛОбъёмВсего) AS SumРЛОбъёмВсего, Sum(РЛОбъёмХвИтого) AS SumРЛОбъёмХвИтого, Sum(РЛОбъёмХвСосна) AS SumРЛОбъёмХвСосна, Sum(РЛОбъёмХвЕль) AS SumРЛОбъёмХвЕль, Sum(РЛОбъёмХвДругие) AS SumРЛОбъёмХвДругие, Sum(РЛОбъёмТвИтого) AS SumРЛОбъёмТвИтого, Sum(РЛОбъёмТвДуб) AS SumРЛОбъёмТвДуб, Sum(РЛОбъёмТвБук) AS SumРЛОбъёмТвБук, Sum(РЛОбъёмТвЯсень) AS SumРЛОбъёмТвЯсень, Sum(РЛОбъёмТвДругие) AS SumРЛОбъёмТвДругие, Sum(РЛОбъёмМяИтого) AS SumРЛОбъёмМяИтого, Sum(РЛОбъёмМяБерёза) AS SumРЛОбъёмМяБерёза, Sum(РЛОбъёмМяОсина) AS SumРЛОбъёмМяОсина, Sum(РЛОбъёмМяЛипа) AS SumРЛОбъёмМяЛипа, Sum(РЛОбъёмМяДругие) AS SumРЛОбъёмМяДругие, Sum(ФОбъёмВсего) AS SumФОбъёмВсего, Sum(ФОбъёмХвИтого) AS SumФОбъёмХвИтого, Sum(ФОбъёмХвСосна) AS SumФОбъёмХвСосна, Sum(ФОбъёмХвЕль) AS SumФОбъёмХвЕль, Sum(ФОбъёмХвДругие) AS SumФОбъёмХвДругие, Sum(ФОбъёмТвИтого) AS SumФОбъёмТвИтого, Sum(ФОбъёмТвДуб) AS SumФОбъёмТвДуб, Sum(ФОбъёмТвБук) AS SumФОбъёмТвБук, Sum(ФОбъёмТвЯсень) AS SumФОбъёмТвЯсень, Sum(ФОбъёмТвДругие) AS SumФОбъёмТвДругие, Sum(ФОбъёмМяИтого) AS SumФОбъёмМяИтого, Sum(ФОбъёмМяБерёза) AS SumФОбъёмМяБерёза, Sum(ФОбъёмМяОсина) AS SumФОбъёмМяОсина, Sum(ФОбъёмМяЛипа) AS SumФОбъёмМяЛипа, Sum(ФОбъёмМяДругие) AS SumФОбъёмМяДругие" &
                          " FROM Данные_8ГЛР2 WHERE КодКЛ<>'3' GROUP BY КодСубъектаРФ, КодЛесничества, '3'+Mid(КодВидаРубок,2,2);"
                        cmd.ExecuteNonQuery()


                        ' Only rows already present in Данные_8ГЛР are updated, matched on
                        ' subject, district, category and cut code; totals in the copy without a
                        ' matching live row are not added.
                        cmd.CommandText = "UPDATE Данные_8ГЛР INNER JOIN Данные_8ГЛР2 ON Данные_8ГЛР.КодСубъектаРФ = Данные_8ГЛР2.КодСубъектаРФ AND Данные_8ГЛР.КодЛесничества = Данные_8ГЛР2.КодЛесничества AND Данные_8ГЛР.КодКЛ = Данные_8ГЛР2.КодКЛ And Данные_8ГЛР.КодВидаРубок = Данные_8ГЛР2.КодВидаРубок" &
                            " SET Данные_8ГЛР.РЛОбъёмВсего = Данные_8ГЛР2.РЛОбъёмВсего, Данные_8ГЛР.РЛОбъёмХвИтого = Данные_8ГЛР2.РЛОбъёмХвИтого, Данные_8ГЛР.РЛОбъёмХвСосна = Данные_8ГЛР2.РЛОбъёмХвСосна, Данные_8ГЛР.РЛОбъёмХвЕль = Данные_8ГЛР2.РЛОбъёмХвЕль, Данные_8ГЛР.РЛОбъёмХвДругие = Данные_8ГЛР2.РЛОбъёмХвДругие, Данные_8ГЛР.РЛОбъёмТвИтого = Данные_8ГЛР2.РЛОбъёмТвИтого, Данные_8ГЛР.РЛОбъёмТвДуб = Данные_8ГЛР2.РЛОбъёмТвДуб, Данные_8ГЛР.РЛОбъёмТвБук = Данные_8ГЛР2.РЛОбъёмТвБук, Данные_8ГЛР.РЛОбъёмТвЯсень = Данные_8ГЛР2.РЛОбъёмТвЯсень, Данные_8ГЛР.РЛОбъёмТвДругие = Данные_8ГЛР2.РЛОбъёмТвДругие, Данные_8ГЛР.РЛОбъёмМяИтого = Данные_8ГЛР2.РЛОбъёмМяИтого, Данные_8ГЛР.РЛОбъёмМяБерёза = Данные_8ГЛР2.РЛОбъёмМяБерёза, Данные_8ГЛР.РЛОбъёмМяОсина = Данные_8ГЛР2.РЛОбъёмМяОсина, Данные_8ГЛР.РЛОбъёмМяЛипа = Данные_8ГЛР2.РЛОбъёмМяЛипа, Данные_8ГЛР.РЛОбъёмМяДругие = Данные_8ГЛР2.РЛОбъёмМяДругие, Данные_8ГЛР.ФОбъёмВсего = Данные_8ГЛР2.ФОбъёмВсего, Данные_8ГЛР.ФОбъёмХвИтого = Данные_8ГЛР2.ФОбъёмХвИтого, Данные_8ГЛР.ФОбъёмХвСосна = Данные_8ГЛР2.ФОбъёмХвСосна, Данные_8ГЛР.ФОбъёмХвЕль = Данные_8ГЛР2.ФОбъёмХвЕль, Данные_8ГЛР.ФОбъёмХвДругие = Данные_8ГЛР2.ФОбъёмХвДругие, Данные_8ГЛР.ФОбъёмТвИтого = Данные_8ГЛР2.ФОбъёмТвИтого, Данные_8ГЛР.ФОбъёмТвДуб = Данные_8ГЛР2.ФОбъёмТвДуб, Данные_8ГЛР.ФОбъёмТвБук = Данные_8ГЛР2.ФОбъёмТвБук, Данные_8ГЛР.ФОбъёмТвЯсень = Данные_8ГЛР2.ФОбъёмТвЯсень, Данные_8ГЛР.ФОбъёмТвДругие = Данные_8ГЛР2.ФОбъёмТвДругие, Данные_8ГЛР.ФОбъёмМяИтого = Данные_8ГЛР2.ФОбъёмМяИтого, Данные_8ГЛР.ФОбъёмМяБерёза = Данные_8ГЛР2.ФОбъёмМяБерёза, Данные_8ГЛР.ФОбъёмМяОсина = Данные_8ГЛР2.ФОбъёмМяОсина, Данные_8ГЛР.ФОбъёмМяЛипа = Данные_8ГЛР2.ФОбъёмМяЛипа, Данные_8ГЛР.ФОбъёмМяДругие = Данные_8ГЛР2.ФОбъёмМяДругие "
                        cmd.ExecuteNonQuery()

                    Case Is = "15"

                        cmd.CommandText = "SELECT * INTO Данные_15ГЛР2 FROM Данные_15ГЛР"
                        cmd.ExecuteNonQuery()

                        ' For 15, totals are identified through Сп_ВидыМероприятий_15: every row
                        ' whose code appears in its Сумма or Сумма2 column is deleted from the
                        ' live table, while the full copy keeps them as the source of the sums.
                        cmd.CommandText = "DELETE FROM Данные_15ГЛР WHERE  Данные_15ГЛР.КодВидыМероприятий IN (SELECT  Сумма FROM Сп_ВидыМероприятий_15) OR Данные_15ГЛР.КодВидыМероприятий IN (SELECT  Сумма2 FROM Сп_ВидыМероприятий_15);"
                        cmd.ExecuteNonQuery()

                        ' Each detail code is summed into the total code its dictionary row names,
                        ' first into Сумма2, then into Сумма, per subject and district; dictionary
                        ' rows without a total code are left out by the HAVING clause. Example:
                        ' two codes that both name total T, with 3 and 4 established, produce one
                        ' T row with 7.
                        cmd.CommandText = "INSERT INTO Данные_15ГЛР (КодСубъектаРФ,КодЛесничества,КодВидыМероприятий,ОбъёмУстан,ОбъёмВыполнение,ОбъёмВыполнениеЛица) SELECT Dt.КодСубъектаРФ, Dt.КодЛесничества, Sl.Сумма2, Sum(Dt.ОбъёмУстан) AS SumОбъёмУстан, Sum(Dt.ОбъёмВыполнение) AS SumОбъёмВыполнение, Sum(Dt.ОбъёмВыполнениеЛица) AS SumОбъёмВыполнениеЛица FROM Данные_15ГЛР2 AS Dt INNER JOIN Сп_ВидыМероприятий_15 AS Sl ON Dt.КодВидыМероприятий = Sl.КодВидыМероприятий GROUP BY Dt.КодСубъектаРФ, Dt.КодСубъектаРФ, Dt.КодЛесничества, Sl.Сумма2 HAVING Not Sl.Сумма2 Is Null"
                        cmd.ExecuteNonQuery()

                        cmd.CommandText = "INSERT INTO Данные_15ГЛР (КодСубъектаРФ,КодЛесничества,КодВидыМероприятий,ОбъёмУстан,ОбъёмВыполнение,ОбъёмВыполнениеЛица) SELECT Dt.КодСубъектаРФ, Dt.КодЛесничества, Sl.Сумма, Sum(Dt.ОбъёмУстан) AS SumОбъёмУстан, Sum(Dt.ОбъёмВыполнение) AS SumОбъёмВыполнение, Sum(Dt.ОбъёмВыполнениеЛица) AS SumОбъёмВыполнениеЛица FROM Данные_15ГЛР2 AS Dt INNER JOIN Сп_ВидыМероприятий_15 AS Sl ON Dt.КодВидыМероприятий = Sl.КодВидыМероприятий GROUP BY Dt.КодСубъектаРФ, Dt.КодСубъектаРФ, Dt.КодЛесничества, Sl.Сумма HAVING Not Sl.Сумма Is Null "
                        cmd.ExecuteNonQuery()

                    Case Is = "17"

                        cmd.CommandText = "SELECT * INTO Данные_17ГЛР2 FROM Данные_17ГЛР"
                        cmd.ExecuteNonQuery()

                        ' For 17 the '00' total rows are removed from both tables before summing,
                        ' so new totals never include old ones.
                        cmd.CommandText = "DELETE FROM Данные_17ГЛР WHERE  Данные_17ГЛР.КодТипаДороги='00';"
                        cmd.ExecuteNonQuery()
                        cmd.CommandText = "DELETE FROM Данные_17ГЛР2 WHERE  Данные_17ГЛР2.КодТипаДороги='00';"
                        cmd.ExecuteNonQuery()

                        ' Row totals are recomputed in place: ВсегоЛВ from the four ЛВ classes,
                        ' ВсегоЛХ from the two ЛХ classes, Всего from those six plus ВсегоОП.
                        ' Example: 1ЛВ 2, 2ЛВ 3, 1ЛХ 1, ВсегоОП 4 and the other classes 0 give
                        ' ВсегоЛВ 5, ВсегоЛХ 1 and Всего 10.
                        cmd.CommandText = "UPDATE Данные_17ГЛР As D17 Set D17.ВсегоЛВ = [1ЛВ]+[2ЛВ]+[3ЛВ]+[4ЛВ], D17.ВсегоЛХ = [1ЛХ]+[2ЛХ], D17.Всего = [1ЛВ]+[2ЛВ]+[3ЛВ]+[4ЛВ]+[1ЛХ]+[2ЛХ]+[ВсегоОП];"
                        cmd.ExecuteNonQuery()

                        ' A new '00' row per subject and district then holds the column sums of
                        ' all remaining rows, read from the live table after the update above.
                        cmd.CommandText = "INSERT INTO Данные_17ГЛР (КодСубъектаРФ, КодЛесничества, КодТипаДороги, Всего, [1ЛВ], [2ЛВ], [3ЛВ], [4ЛВ], ВсегоЛВ, [1ЛХ], [2ЛХ], ВсегоЛХ, ВсегоОП, АрендаОП) " &
                                        "SELECT D17.КодСубъектаРФ,D17.КодЛесничества, '00' AS КодТипаДороги, Sum(D17.[Всего]) AS [Sum-Всего], Sum(D17.[1ЛВ]) AS [Sum-1ЛВ], Sum(D17.[2ЛВ]) AS [Sum-2ЛВ], Sum(D17.[3ЛВ]) AS [Sum-3ЛВ], Sum(D17.[4ЛВ]) AS [Sum-4ЛВ], Sum(D17.ВсегоЛВ) AS [Sum-ВсегоЛВ], Sum(D17.[1ЛХ]) AS [Sum-1ЛХ], Sum(D17.[2ЛХ]) AS [Sum-2ЛХ], Sum(D17.ВсегоЛХ) AS [Sum-ВсегоЛХ], Sum(D17.ВсегоОП) AS [Sum-ВсегоОП], Sum(D17.АрендаОП) AS [Sum-АрендаОП] " &
                                        "FROM Данные_17ГЛР as D17 " &
                                        "GROUP BY D17.КодСубъектаРФ, D17.КодЛесничества, '00'"
                        cmd.ExecuteNonQuery()

                End Select


                tran.Commit()

                ' After the commit the schema is read again and the scratch table, if still
                ' present, is dropped.
                booReturn = False

                'Ищем существовали ли таблицы в пересоздании-их не должно съуществовать

                tables = connect.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

                For i As Integer = 0 To tables.Rows.Count - 1

                    For j As Integer = 0 To listTables.Count - 1
                        If tables.Rows(i)("TABLE_NAME").ToString = tableName Then booReturn = True
                    Next
                Next

                If booReturn = True Then
                    cmd.CommandText = String.Format("DROP TABLE {0}", tableName)
                    cmd.ExecuteNonQuery()
                End If

            Catch ex As Exception
                ' Any failure rolls back the whole recalculation, scratch table included, and only
                ' a generic message is shown.
                tran.Rollback()
                MsgBox("Что-то пошло не так при пересчет итоговых значений", vbExclamation, "Ошибка в данных")
            Finally
                connect.Close()
            End Try


        End Using

    End Sub
#End Region

#Region "Метды получения имени папки"

    ''' <summary>
    ''' Открыть рабочую папку программы по номеру
    ''' </summary>
    ''' <param name="numFolder"></param>
    ''' <returns></returns>
    Function m_OpenFolder(numFolder As Integer) As String

        Try
            ' numFolder indexes nameFolders; an existing folder is opened in the shell and ""
            ' returned, a missing folder returns a message, and an invalid index or shell error
            ' returns the exception text.
            Dim strDir As String = Application.StartupPath & "\" & nameFolders(numFolder)
            If Directory.Exists(strDir) Then
                Process.Start(strDir)
            Else
                Return "Не существует папки " & strDir & ". Это не правильно!"

            End If
            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try

    End Function

#End Region

End Module
