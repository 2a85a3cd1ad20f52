' Main window of the reporting program. On load it reads global settings, fills the labels, loads
' the saved input codes and the dictionaries, fills the subject, forestry and period lists, and
' builds listTables from the header dictionary keys. The export, transfer and control buttons
' follow the same sequence: they call m_ПересчитатьСуммы where present, run the check routine
' chosen by номерГЛР_безООПТ, then read isDirty. If it is set, they show a copy of the error log;
' otherwise they go on to the output step. isDirty is the state these routines share, so a check
' must run before the flag is read.
Imports System.Data.OleDb
Imports System.IO

Public Class frmMain

#Region "Переменные без события"
    Dim codeSub As String
    Dim codeLesn As String
    ''' <summary>
    ''' Each n_Контроль_* routine sets this False before its loop and True for every reported row.
    ''' When no check matches the form number, it keeps the value the previous check left.
    ''' </summary>
    Dim isDirty As Boolean = False
#End Region



#Region "Начальные процедуры"
    ''' <summary>
    ''' The order matters: settings and labels come first, then the folder check, the input codes
    ''' and dictionaries, the list filling, and finally listTables, which is built from the already
    ''' loaded dict_Заголовок.
    ''' </summary>
    Private Sub Main_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' If the global settings cannot be set up, the handler returns without any further
            ' setup and without closing the form.
            If m_НастройкаГлобальныхПеременных() = False Then Exit Sub
            Me.Text = appProject + " - Главная"
            lbl_InfoTech.Text = appInfoTech

            '########################################################################
            'НАСТРОЙКА ФОРМ на Главной
            '########################################################################
            Dim complete_name As String = ""
            ' When the key is missing, TryGetValue sets complete_name to Nothing, and the label
            ' below shows only the guillemets «».
            dict_Заголовок.TryGetValue(номерГЛР_безООПТ, complete_name)
            lbl_Приказ.Text = strПриказ
            lbl_НазваниеПрограммы.Text = strНазваниеПр
            lbl_ПояснениеКЗаголовку.Text = strПояснениеКЗаголовку
            lbl_ПолноеНазвание.Text = "«" + complete_name + "»"

            ' IIf evaluates both branches and returns Object. This is harmless here because both
            ' branches are string literals.
            lbl_LesnName.Text = IIf(номерГЛР.Contains("_ООПТ") = True, "ООПТ", "Лесничество")
            lbl_Remark.Text = String.Format("Внимание! Если данные вводятся  или объединяются в субъекте РФ, то в списке «{0}» выбирается пункт «(Все)»",
                                            IIf(номерГЛР.Contains("_ООПТ") = True, "ООПТ", "Лесничество"))
            lbl_Msg_Imp.Text = String.Format("При объединении данных в одну базу (загрузка {0} в сводную базу по субъекту) или при  переходе на новую версию",
                                             IIf(номерГЛР.Contains("_ООПТ") = True, "ООПТ", "лесничеств"))

            lbl_Form.Text = "Формирование формы " + номерГЛР_безООПТ + "-ГЛР"
            ' Me.Close does not leave this handler, so the steps below still run after a failed
            ' folder check.
            If m_ПроверкаСуществНеобхПапок() = False Then Me.Close()


            If m_ВзятьИнфоВход(КодСубъекта, КодЛесничества) = False Then Throw New MyException("Не могу взять входные настройки!")
            If m_ВзятьСловари() = False Then Throw New MyException("Не могу взять словари!")
            m_ОбновлениеСписковСубЛесн(cmbox_СубъектРФ, cmbox_Лесничество, cmbox_ПериодОтчета, 0, 4)
            ' Passes True only when both the subject code and the forestry code are non-empty.
            m_ДоступнФормы(КодСубъекта <> "" And КодЛесничества <> "")

            ' Each key maps to a table name with "_ООПТ" removed: the key "9_ООПТ" gives
            ' "Данные_9ГЛР". Two keys that differ only by "_ООПТ" therefore add the same name
            ' twice.
            For Each item As String In dict_Заголовок.Keys.ToList()
                listTables.Add("Данные_" + item.Replace("_ООПТ", "") + "ГЛР")
            Next

            ' The extra "_Плюс" table is added only for numbers without "ООПТ".
            If номерГЛР.Contains("ООПТ") = False Then listTables.Add("Данные_14ГЛР_Плюс")

            ' The control button is enabled only for form 9 at load.
            If номерГЛР_безООПТ = "9" Then btn_Контроль.Enabled = True Else btn_Контроль.Enabled = False

        Catch ex As MyException
            MsgBox(ex.Message, vbExclamation, "Error")
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation, "Error")
            Me.Close()
        End Try
    End Sub



#End Region

#Region "Смена видимости на форме"
    ''' <summary>
    ''' True gives the third column of TableLayoutPanel7 a width of 16.67 percent. False switches it
    ''' to an absolute width of 0, which collapses it.
    ''' </summary>
    Private Sub ChangeViewMainForm(param As Boolean)
        With TableLayoutPanel7
            With .ColumnStyles(2)
                .SizeType = IIf(param = True, SizeType.Percent, SizeType.Absolute)
                .Width = IIf(param = True, 16.67, 0)
            End With
        End With
    End Sub

#End Region '############################################################################



#Region "Главная"
#Region "Главная. Блок СубЛесн и ВходФормыВввода"
    ''' <summary>
    ''' A subject change reloads the lists with mode argument 1, while the load and refresh paths
    ''' pass 0.
    ''' </summary>
    Private Sub cmbox_СубъектРФ_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbox_СубъектРФ.SelectedIndexChanged
        m_ОбновлениеСписковСубЛесн(cmbox_СубъектРФ, cmbox_Лесничество, cmbox_ПериодОтчета, 1, 4)
    End Sub
    '########################################
    Private Sub btn_Выход_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
    '########################################
    Private Sub btn_Подтвердить_Click(sender As Object, e As EventArgs) Handles btn_Подтвердить.Click
        ' Nothing is saved while the subject box is empty. After the save, the codes are read
        ' again so the globals match the new choice.
        If String.IsNullOrEmpty(cmbox_СубъектРФ.Text) Then Exit Sub
        ИзменитьВход(True, cmbox_СубъектРФ.SelectedValue.ToString, cmbox_Лесничество.SelectedValue.ToString)
        m_ВзятьИнфоВход(КодСубъекта, КодЛесничества)
    End Sub

    '########################################
    Private Sub btn_Изменить_Click(sender As Object, e As EventArgs) Handles btn_ОчиститьВсе.Click, btn_Изменить.Click
        ' Shared by two buttons, which are told apart by their Tag. If ОчиститьВход returns False,
        ' nothing else happens.
        If ОчиститьВход(sender.Tag) = False Then Exit Sub

        ' For any Tag other than 8, the codes are reread, the lists refilled and the first period
        ' selected. Tag 8 skips this refresh.
        If sender.tag <> 8 Then
            m_ВзятьИнфоВход(КодСубъекта, КодЛесничества)
            m_ОбновлениеСписковСубЛесн(cmbox_СубъектРФ, cmbox_Лесничество, cmbox_ПериодОтчета, 0, 4)
            cmbox_ПериодОтчета.SelectedIndex = 0
        End If
    End Sub

#End Region

#Region "Главная. Блок ввод"
    ''' <summary>
    ''' Choosing "(Все)" in the forestry box sends "*" instead of a forestry code.
    ''' </summary>
    Private Sub btn_ВзятьБВОИП24_Click(sender As Object, e As EventArgs)
        Cursor = Cursors.WaitCursor
        Взять6ОИП(cmbox_СубъектРФ.SelectedValue.ToString, IIf(cmbox_Лесничество.Text = "(Все)", "*", cmbox_Лесничество.SelectedValue.ToString))
        Cursor = Cursors.Default
    End Sub

#End Region

#Region "Главная. Блок ПериодОтчета"
    ''' <summary>
    ''' SelectionChangeCommitted fires only on a user choice, so the programmatic SelectedIndex = 0
    ''' in the clear handler does not call ВводПериодОтчета.
    ''' </summary>
    Private Sub cmbox_ПериодОтчета_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cmbox_ПериодОтчета.SelectionChangeCommitted
        ВводПериодОтчета(cmbox_ПериодОтчета.SelectedValue.ToString)
    End Sub

#End Region

#Region "Главная. Блок выходные документы"
    ''' <summary>
    ''' Sequence: confirm the period, call m_ПересчитатьСуммы, run the check for forms 9 or 17, then
    ''' stop on errors or build the report through L_Отчёты.L_Форма_ГЛР.
    ''' </summary>
    Private Sub btn_Экспорт_Click(sender As Object, e As EventArgs) Handles btn_Экспорт.Click

        Try
            '########################################
            If MsgBox("Выбранная дата отчёта: " + vbNewLine + cmbox_ПериодОтчета.Text + "." + vbNewLine + vbNewLine + _
                      "Если дата отчёта выбрана верно, нажмите ДА." + vbNewLine + _
                      "Для изменения даты отчёта нажмите НЕТ.", MsgBoxStyle.YesNo, "Период отчёта") = MsgBoxResult.No Then Exit Sub
            ' Any "No" answer exits before this line; the Finally block still resets the cursor.
            Cursor = Cursors.AppStarting

            '########################################
            m_ПересчитатьСуммы()

            '########################################
            If номерГЛР_безООПТ = "9" Then n_Контроль_9()
            ' For forms other than 9 and 17 no check runs here, so isDirty decides from an earlier
            ' check.
            If номерГЛР_безООПТ = "17" Then n_Контроль_17()

            '########################################
            If isDirty = True Then

                MsgBox("Исправьте ошибки для получения выходных документов.", MsgBoxStyle.OkOnly, "Ошибки!!!")

                ' The log is copied under a fixed name into the program folder; the old copy is
                ' removed first. Process.Start then opens it with the program the system
                ' associates with .txt files.
                Dim PathNewTXT As String = Application.StartupPath + "\ПротоколКонтроля.txt"
                If IO.File.Exists(PathNewTXT) Then Kill(PathNewTXT)
                FileCopy(fileErrors, PathNewTXT)
                If IO.File.Exists(PathNewTXT) Then System.Diagnostics.Process.Start(PathNewTXT) _
                Else MsgBox("Очень странно: ошибки есть, а файла ПротоколКонтроля.txt нет. Вы ничего не делали?")
                Exit Sub
            End If

            '########################################
            L_Отчёты.L_Форма_ГЛР()

            '########################################
        Catch ex As Exception
            MsgBox("Ошибка при создании выходного документа: " & vbNewLine & ex.Message, vbExclamation, "Ошибка")
        Finally
            ' Finally also runs when Exit Sub leaves the Try block, so the cursor is reset on
            ' every path.
            Cursor = Cursors.Arrow
        End Try
    End Sub

#End Region

#Region "Главная.Блок пересылка"
    ''' <summary>
    ''' Same steps as export but without the busy cursor. On success it passes the displayed
    ''' subject, forestry and period texts to СоздатьПересФайл.
    ''' </summary>
    Private Sub btn_Пересылка_Click(sender As Object, e As EventArgs) Handles btn_Пересылка.Click

        Try
            '########################################
            If MsgBox("Выбранная дата отчёта: " + vbNewLine + cmbox_ПериодОтчета.Text + "." + vbNewLine + vbNewLine + _
                      "Если дата отчёта выбрана верно, нажмите ДА." + vbNewLine + _
                      "Для изменения даты отчёта нажмите НЕТ.", MsgBoxStyle.YesNo, "Период отчёта") = MsgBoxResult.No Then Exit Sub

            '########################################
            m_ПересчитатьСуммы()

            If номерГЛР_безООПТ = "9" Then n_Контроль_9()
            If номерГЛР_безООПТ = "17" Then n_Контроль_17()

            '########################################
            If isDirty = True Then

                ' The transport file is produced only when the checks leave isDirty False.
                MsgBox("Исправьте ошибки для получения транспортного файла.", MsgBoxStyle.OkOnly, "Ошибки!!!")

                Dim PathNewTXT As String = Application.StartupPath + "\ПротоколКонтроля.txt"
                If IO.File.Exists(PathNewTXT) Then Kill(PathNewTXT)
                FileCopy(fileErrors, PathNewTXT)
                If IO.File.Exists(PathNewTXT) Then System.Diagnostics.Process.Start(PathNewTXT) _
                Else MsgBox("Очень странно: ошибки есть, а файла ПротоколКонтроля.txt нет. Вы ничего не делали?")
                Exit Sub
            End If

            СоздатьПересФайл(cmbox_СубъектРФ.Text, cmbox_Лесничество.Text, cmbox_ПериодОтчета.Text)
            '########################################
        Catch ex As Exception
            MsgBox("Ошибка при создании транспортного файла!" & vbNewLine & ex.Message, vbExclamation, "Ошибка")
        Finally
            Cursor = Cursors.Arrow
        End Try
    End Sub

#End Region

#End Region

#Region "Стандартные кнопки"
    ''' <summary>
    ''' Each click opens a new, non-modal frmContracts instance with modeForm set to 0.
    ''' </summary>
    Private Sub btn_Ввод_Click(sender As Object, e As EventArgs) Handles btn_Ввод.Click
        Dim frm = New frmContracts
        frm.modeForm = 0
        frm.Show()
    End Sub
    '########################################
    Private Sub btn_ДогСервитут_Click(sender As Object, e As EventArgs)
    End Sub
    '########################################
    Private Sub btn_ДогИзыск_Click(sender As Object, e As EventArgs)
    End Sub
    '########################################
    Private Sub btn_Выход_Click_1(sender As Object, e As EventArgs) Handles btn_Выход.Click
        Me.Close()
    End Sub
    '########################################
    Private Sub btn_Итоги_Click(sender As Object, e As EventArgs)
    End Sub

#Region "Закрытие приложения"
    ''' <summary>
    ''' Every exception is swallowed, so a failure here never stops the form from closing. The steps
    ''' run in order: m_ПересчитатьСуммы, log deletion, then СжатьБазу.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            m_ПересчитатьСуммы()
            deleteFileTXT(fileErrors)
            СжатьБазу()
        Catch ex As Exception
        End Try
    End Sub
#End Region

#End Region


#Region "Импорт и рабочие папки"
    Private Sub btn_Импорт_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        Cursor = Cursors.WaitCursor
        Взять6ОИП(cmbox_СубъектРФ.SelectedValue.ToString, IIf(cmbox_Лесничество.Text = "(Все)", "*", cmbox_Лесничество.SelectedValue.ToString))
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Import is followed by m_ПересчитатьСуммы and n_УдалитьСтроки in that order. As with the
    ''' input button, "(Все)" becomes "*".
    ''' </summary>
    Private Sub btn_Импорт_Click_1(sender As Object, e As EventArgs) Handles btn_Импорт.Click
        Cursor = Cursors.WaitCursor
        ИмпортБД(cmbox_СубъектРФ.SelectedValue.ToString, IIf(cmbox_Лесничество.Text = "(Все)", "*", cmbox_Лесничество.SelectedValue.ToString))
        m_ПересчитатьСуммы()
        n_УдалитьСтроки()
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Buttons 1, 2 and 3 share one pattern. The Tag tells m_OpenFolder which folder to open, and
    ''' any non-empty return text is shown as an error.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim mss = m_OpenFolder(sender.Tag)
        If mss <> "" Then MsgBox(mss, MsgBoxStyle.Exclamation, "Ошибки")
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim mss = m_OpenFolder(sender.Tag)
        If mss <> "" Then MsgBox(mss, MsgBoxStyle.Exclamation, "Ошибки")
    End Sub


    Private Sub Button1_Click_2(sender As Object, e As EventArgs) Handles Button1.Click
        Dim mss = m_OpenFolder(sender.Tag)
        If mss <> "" Then MsgBox(mss, MsgBoxStyle.Exclamation, "Ошибки")
    End Sub

#End Region

#Region "Контроль"
    ''' <summary>
    ''' This handler checks forms 9 and 15, while export and transfer check 9 and 17. For form 15
    ''' the check opens fileErrors itself, so on errors both the log and its copy are opened.
    ''' </summary>
    Private Sub btn_Контроль_Click(sender As Object, e As EventArgs) Handles btn_Контроль.Click
        If номерГЛР_безООПТ = "9" Then n_Контроль_9()
        If номерГЛР_безООПТ = "15" Then n_Контроль_15()

        If isDirty = True Then
            Dim PathNewTXT As String = Application.StartupPath + "\ПротоколКонтроля.txt"
            If IO.File.Exists(PathNewTXT) Then Kill(PathNewTXT)
            FileCopy(fileErrors, PathNewTXT)
            If IO.File.Exists(PathNewTXT) Then System.Diagnostics.Process.Start(PathNewTXT) _
            Else MsgBox("Очень странно: ошибки есть, а файла ПротоколКонтроля.txt нет. Вы ничего не делали?")
        Else
            MsgBox("Ошибок нет.")
        End If
    End Sub

    ''' <summary>
    ''' Lists rows where the total volume done is less than the part done by forest users, for
    ''' activity kinds whose Доступ is non-zero. Rows are grouped by forestry.
    ''' </summary>
    Private Sub n_Контроль_15()
        Using conn As New OleDbConnection(String.Format(strConnBD, strBD))
            conn.Open()
            Dim lastNStr As String = ""
            Dim msg As String = "В строке {0} '{1}' графа 'Годовой объем мероприятий, выполненный, ВСЕГО' меньше графы 'Годовой объем мероприятий, выполненный в том числе лицами, использующими леса '."

            ' The ORDER BY on the forestry name is required, because the loop prints a forestry
            ' header only when the name changes.
            Dim cm As New OleDb.OleDbCommand("SELECT SL.НаименованиеЛесничества, SP.КодСтроки, Trim([Наименование]) AS NStr, [ОбъёмВыполнение]-[ОбъёмВыполнениеЛица] AS Разница, " + _
                                             "D_15.ОбъёмВыполнение, D_15.ОбъёмВыполнениеЛица FROM Сп_ВидыМероприятий_15 AS SP INNER JOIN (Данные_15ГЛР AS D_15 INNER JOIN " + _
                                             "Словарь_Лесничеств AS SL ON (D_15.КодСубъектаРФ = SL.КодСубъектаРФ) AND (D_15.КодЛесничества = SL.КодЛесничества)) " + _
                                             "ON SP.КодВидыМероприятий = D_15.КодВидыМероприятий WHERE ((([ОбъёмВыполнение]-[ОбъёмВыполнениеЛица])<0) AND ((SP.[Доступ])<>0)) ORDER BY SL.НаименованиеЛесничества, D_15.КодВидыМероприятий;", conn)
            Dim dr As OleDb.OleDbDataReader = cm.ExecuteReader()
            ' Ends only the Notepad windows that show the log, which is rewritten below.
            If IO.File.Exists(fileErrors) Then closeNotepadTXT(fileErrors)

            ' A 30-character line of spaces ending in "-" starts the log, so a clean run leaves
            ' only that line.
            WriterTXT(fileErrors, "-".PadLeft(30), False)
            isDirty = False

            While dr.Read
                ' The timestamp is written once, before the first error, because isDirty turns
                ' True after the first row.
                If isDirty = False Then WriterTXT(fileErrors, Now.ToString("yyyy.MM.dd HH:mm:ss"), True)

                ' Example: rows for forestries A, A, B give a blank line and the header A, two
                ' messages, then a blank line and the header B with one message.
                If lastNStr <> dr(0).ToString Then
                    lastNStr = dr(0).ToString
                    WriterTXT(fileErrors, "", True)
                    WriterTXT(fileErrors, dr(0).ToString.ToUpper, True)
                End If
                ' The message takes the row code and the trimmed activity name.
                WriterTXT(fileErrors, String.Format(msg, dr(1).ToString, dr(2).ToString), True)
                isDirty = True
            End While
            dr.Close()
        End Using
        ' Unlike the checks for 9 and 17, this one opens the log itself when errors were found.
        If isDirty = True Then
            If IO.File.Exists(fileErrors) = True Then
                System.Diagnostics.Process.Start(fileErrors)
            Else
                MsgBox("Очень странно: ошибки есть, а файла ПротоколОшибок.txt нет. Вы ничего не делали?")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reports rows where exactly one of ДревесинаГа and Древесина is zero; rows with both zero or
    ''' both non-zero pass.
    ''' </summary>
    Private Sub n_Контроль_9()
        Using conn As New OleDbConnection(String.Format(strConnBD, strBD))
            conn.Open()
            Dim lastNStr As String = ""
            Dim msg As String = "В строке  '{0}' не заполнена графа 'Заготовка древесины, {1}'."
            Dim cm As New OleDb.OleDbCommand("SELECT Словарь_Лесничеств.НаименованиеЛесничества, Сп_ВидПраваПользования.ВидПраваПользования, Данные_9ГЛР.ДревесинаГа, " + _
                                             "Данные_9ГЛР.Древесина FROM Сп_ВидПраваПользования INNER JOIN (Данные_9ГЛР INNER JOIN Словарь_Лесничеств ON " + _
                                             "(Данные_9ГЛР.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND (Данные_9ГЛР.КодСубъектаРФ = " + _
                                             "Словарь_Лесничеств.КодСубъектаРФ)) ON Сп_ВидПраваПользования.КодВидПраваПользования = Данные_9ГЛР.КодВидПраваПользования " + _
                                             "WHERE (((Данные_9ГЛР.ДревесинаГа)=0) AND ((Данные_9ГЛР.Древесина)<>0)) OR (((Данные_9ГЛР.ДревесинаГа)<>0) AND " + _
                                             "((Данные_9ГЛР.Древесина)=0)) order by Словарь_Лесничеств.НаименованиеЛесничества, Данные_9ГЛР.КодВидПраваПользования ;", conn)
            Dim dr As OleDb.OleDbDataReader = cm.ExecuteReader()
            If IO.File.Exists(fileErrors) Then closeNotepadTXT(fileErrors)

            WriterTXT(fileErrors, "-".PadLeft(30), False)
            isDirty = False
            While dr.Read
                If isDirty = False Then WriterTXT(fileErrors, Now.ToString("yyyy.MM.dd HH:mm:ss"), True)

                If lastNStr <> dr(0).ToString Then
                    lastNStr = dr(0).ToString
                    WriterTXT(fileErrors, "", True)
                    WriterTXT(fileErrors, dr(0).ToString.ToUpper, True)
                End If
                ' A zero Древесина names the volume as missing, otherwise the area. Example:
                ' ДревесинаГа 5 and Древесина 0 give "объём".
                WriterTXT(fileErrors, String.Format(msg, dr(1).ToString, IIf(dr(3) = 0, "объём", "площадь")), True)
                isDirty = True
            End While
            dr.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Reports rows where ВсегоОП is less than АрендаОП, grouped by forestry and ordered by road
    ''' type.
    ''' </summary>
    Private Sub n_Контроль_17()
        Using conn As New OleDbConnection(String.Format(strConnBD, strBD))
            conn.Open()
            Dim lastNStr As String = ""
            Dim msg As String = "В строке  '{0}' графа 'Общего пользования, в т.ч. на лесных участках, {1}' БОЛЬШЕ графы 'Общего пользования, всего, {2}'."
            Dim cm As New OleDb.OleDbCommand("SELECT Словарь_Лесничеств.НаименованиеЛесничества, Сп_ТипДороги_17.Наименование, Данные_17ГЛР.ВсегоОП, Данные_17ГЛР.АрендаОП " + _
                                             "FROM (Сп_ТипДороги_17 INNER JOIN Данные_17ГЛР ON Сп_ТипДороги_17.КодТипаДороги = Данные_17ГЛР.КодТипаДороги) INNER JOIN Словарь_Лесничеств ON " + _
                                             "(Данные_17ГЛР.КодЛесничества = Словарь_Лесничеств.КодЛесничества) AND (Данные_17ГЛР.КодСубъектаРФ = Словарь_Лесничеств.КодСубъектаРФ) " + _
                                             "WHERE (((Данные_17ГЛР.ВсегоОП)<[Данные_17ГЛР].[АрендаОП])) ORDER BY Словарь_Лесничеств.НаименованиеЛесничества, Данные_17ГЛР.КодТипаДороги;", conn)
            Dim dr As OleDb.OleDbDataReader = cm.ExecuteReader()
            If IO.File.Exists(fileErrors) Then closeNotepadTXT(fileErrors)

            WriterTXT(fileErrors, "-".PadLeft(30), False)
            isDirty = False
            While dr.Read
                If isDirty = False Then WriterTXT(fileErrors, Now.ToString("yyyy.MM.dd HH:mm:ss"), True)

                If lastNStr <> dr(0).ToString Then
                    lastNStr = dr(0).ToString
                    WriterTXT(fileErrors, "", True)
                    WriterTXT(fileErrors, dr(0).ToString.ToUpper, True)
                End If
                ' АрендаОП goes into the first value slot and ВсегоОП into the second. Example:
                ' ВсегоОП 10 and АрендаОП 12 print "12 БОЛЬШЕ … 10".
                WriterTXT(fileErrors, String.Format(msg, dr(1).ToString, dr(3).ToString, dr(2).ToString), True)
                isDirty = True
            End While
            dr.Close()
        End Using
    End Sub

#End Region

    Private Sub cmbox_Лесничество_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbox_Лесничество.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' The dictionaries are reread after the update, and the lists are refilled after that, so the
    ''' combo boxes show the new data. Any failure is only reported, and the cursor is reset in
    ''' Finally.
    ''' </summary>
    Private Sub btn_ОбновитьСловари_Click(sender As Object, e As EventArgs) Handles btn_ОбновитьСловари.Click
        Cursor = Cursors.WaitCursor
        Try
            m_ОбновитьСловари()
            If m_ВзятьСловари() = False Then Throw New MyException("Не могу взять словари!")

            m_ОбновлениеСписковСубЛесн(cmbox_СубъектРФ, cmbox_Лесничество, cmbox_ПериодОтчета, 0, 4)
        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation, "Error")
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
End Class
