Imports System.Data.OleDb

''' <summary>
''' Ввод и редактирование данных формы номерГЛР: таблица ds.Tables("Данные") по всем лесничествам
''' организации из Вход (для формы 14 — объекты двух таблиц Данные_14ГЛР и Данные_14ГЛР_Плюс).
''' </summary>
Public Class frmContracts

    ''' <summary>Режим списков: 0 — список лесничеств без «(Все)».</summary>
    Public modeForm As Integer = 0

    ''' <summary>
    ''' Set at the end of form load. Until then, the selection handlers and Фильтр exit, so list
    ''' setup during load does not filter or commit grids that are not yet bound.
    ''' </summary>
    Dim isLoaded As Boolean = False
    ''' <summary>
    ''' True while ПересчитатьИтоги runs from a cell change, so that one recalculation does not
    ''' start another.
    ''' </summary>
    Dim isCalc As Boolean = False
    ''' <summary>
    ''' The grid that last received focus. The Add and Delete buttons act on it.
    ''' </summary>
    Dim gridActive As DataGridView

#Region "Данные формы"
    ''' <summary>
    ''' Строки списка формы для каждого лесничества организации с данными Данные_NГЛР, колонки в
    ''' порядке nameColumns(). Список, его связь с данными и порядок строк — по форме.
    ''' </summary>
    Private Shared Function ЗапросДанных(ByRef dataColumns As List(Of String)) As String
        ' Every form except 8 appends its own list columns to these three forestry columns.
        ' ПоказатьДанные applies headers by position, so this order is what lines up with
        ' nameColumns().
        Dim listCols As String = "L.КодСубъектаРФ, L.КодЛесничества, L.НаименованиеЛесничества, "
        Dim data As String() = {}
        Dim fromList As String = ""
        Dim keyList As String = ""
        Dim whereList As String = ""
        Dim orderList As String = ""
        Select Case номерГЛР_безООПТ
            Case "4"
                listCols &= "S.НаименованиеУчЛесничества"
                data = {"РеквизитМатНомер", "РеквизитМатДата", "РеквизитКоНомер", "РеквизитКоДата", "Площадь", "КолКвартал", "КолВыдел", "ПлощадьКроме"}
                ' The UNION adds one " ИТОГО" row per forestry next to its district forestries.
                ' The leading space must match the text that ЭтоИтог compares against.
                fromList = "(SELECT КодСубъектаРФ, КодЛесничества, НаименованиеУчЛесничества FROM Словарь_УчастковыхЛесничеств UNION SELECT КодСубъектаРФ, КодЛесничества, ' ИТОГО' FROM Словарь_Лесничеств) AS S"
                keyList = "D.НаименованиеУчЛесничества = S.НаименованиеУчЛесничества"
                whereList = " AND S.КодСубъектаРФ = L.КодСубъектаРФ AND S.КодЛесничества = L.КодЛесничества"
                orderList = "S.НаименованиеУчЛесничества"
            Case "8"
                ' Here "=" replaces the base column list instead of appending to it, so the
                ' forestry name comes first and the list columns follow.
                listCols = "L.НаименованиеЛесничества, L.КодСубъектаРФ, L.КодЛесничества, S.КодКЛ, S.КодВидаРубок, S.Наименование, S.Доступ, S.Сумма, S.Сумма2, S.ЕдИзмЛ, S.КодСтроки"
                Dim list As New List(Of String)
                For Each part As String In {"РЛОбъём", "ФОбъём"}
                    ' 2 prefixes × 15 kinds give 30 data columns, from "РЛОбъёмВсего" to
                    ' "ФОбъёмМяДругие".
                    For Each kind As String In {"Всего", "ХвИтого", "ХвСосна", "ХвЕль", "ХвДругие", "ТвИтого", "ТвДуб", "ТвБук", "ТвЯсень", "ТвДругие", "МяИтого", "МяБерёза", "МяОсина", "МяЛипа", "МяДругие"}
                        list.Add(part & kind)
                    Next
                Next
                data = list.ToArray()
                fromList = "Сп_ВидыРубок_8 AS S, Сп_КатегорииЛесов AS K"
                keyList = "D.КодКЛ = S.КодКЛ AND D.КодВидаРубок = S.КодВидаРубок"
                whereList = " AND K.КодКЛ = S.КодКЛ"
                orderList = "K.КодСортировки, S.КодВидаРубок"
            Case "9"
                listCols &= "S.КодВидПраваПользования, S.ВидПраваПользования"
                data = {"ДревесинаГа", "Древесина", "ДревОст", "Живица", "НедрРес", "ПищРес", "Охота", "СелХоз", "Наука", "Рекреац", "ЛеснПлант", "ПлодЯгод", "Геолог", "Водохран", "ЛинОбъект", "ДревИные", "Религия", "Саженцы", "ИныеВиды", "ИзыскательскиеРаботы"}
                fromList = "Сп_ВидПраваПользования AS S"
                keyList = "D.КодВидПраваПользования = S.КодВидПраваПользования"
                orderList = "S.КодВидПраваПользования"
            Case "15", "16"
                ' Form 15 also gets Сумма, Сумма2 and Меньше, while form 16 gets only БольшеСуммы.
                ' ПересчитатьИтоги recalculates form 15 but not form 16.
                listCols &= "S.КодВидыМероприятий, S.Наименование, S.ЕдИзмЛ, S.Доступ, S.КодСтроки, " &
                    IIf(номерГЛР_безООПТ = "15", "S.Сумма, S.Сумма2, S.Меньше, ", "S.БольшеСуммы, ") & "S.НомерВкладки"
                data = {"ОбъёмУстан", "ОбъёмВыполнение", "ОбъёмВыполнениеЛица"}
                fromList = "Сп_ВидыМероприятий_" & номерГЛР_безООПТ & " AS S"
                keyList = "D.КодВидыМероприятий = S.КодВидыМероприятий"
                orderList = "S.КодВидыМероприятий"
            Case "17"
                listCols &= "S.КодТипаДороги, S.Наименование, S.ЕдИзмЛ, S.Доступ, S.Сумма, S.Сумма2"
                ' Names that start with a digit are bracketed so that Jet SQL accepts them.
                data = {"Всего", "[1ЛВ]", "[2ЛВ]", "[3ЛВ]", "[4ЛВ]", "ВсегоЛВ", "[1ЛХ]", "[2ЛХ]", "ВсегоЛХ", "ВсегоОП", "АрендаОП"}
                fromList = "Сп_ТипДороги_17 AS S"
                keyList = "D.КодТипаДороги = S.КодТипаДороги"
                orderList = "S.КодТипаДороги"
        End Select

        ' The brackets are stripped for the returned list, because the filled DataTable names the
        ' column "1ЛВ", not "[1ЛВ]".
        dataColumns = (From c As String In data Select c.Trim("["c, "]"c)).ToList()
        ' Each forestry of the subject is crossed with every list row and then LEFT JOINed to the
        ' saved data. As a result, list rows with nothing saved still appear, with nulls in the D
        ' columns.
        Return "SELECT " & listCols & ", D." & String.Join(", D.", data) &
            " FROM Словарь_Лесничеств AS L, " & fromList & " LEFT JOIN Данные_" & номерГЛР_безООПТ & "ГЛР AS D ON (D.КодСубъектаРФ = L.КодСубъектаРФ AND D.КодЛесничества = L.КодЛесничества AND " & keyList & ")" &
            " WHERE L.КодСубъектаРФ = @КодСубъекта AND (L.КодЛесничества = @КодЛесничества OR @Все = '*')" & whereList &
            " ORDER BY L.НаименованиеЛесничества, " & orderList
    End Function

    ''' <summary>
    ''' Таблица «Данные» организации из Вход: каждая строка списка формы по каждому лесничеству,
    ''' с сохранёнными данными (0, где их нет).
    ''' </summary>
    Public Shared Function ВзятьДанные() As DataTable
        Dim dataColumns As New List(Of String)
        Dim dt As New DataTable("Данные")
        Using connect As New OleDbConnection(String.Format(strConnBD, strBD))
            connect.Open()
            ' The caller's dataColumns list is filled here as a side effect of building the query,
            ' and is then used below to zero out empty values.
            Dim cmd As New OleDbCommand(ЗапросДанных(dataColumns), connect)
            ' OleDb binds parameters by position, not by name. The three values must be added in
            ' the order in which the placeholders appear in the WHERE clause.
            cmd.Parameters.AddWithValue("@КодСубъекта", КодСубъекта)
            cmd.Parameters.AddWithValue("@КодЛесничества", КодЛесничества)
            ' @Все gets the same value as @КодЛесничества, so КодЛесничества = "*" selects every
            ' forestry of the subject. Any other value selects just that one.
            cmd.Parameters.AddWithValue("@Все", КодЛесничества)
            Dim adp As New OleDbDataAdapter(cmd)
            adp.Fill(dt)
        End Using
        For Each row As DataRow In dt.Rows
            For Each col As String In dataColumns
                ' Only Double data columns are set to 0. Text and date columns without saved data
                ' stay DBNull.
                If IsDBNull(row(col)) AndAlso dt.Columns(col).DataType Is GetType(Double) Then row(col) = 0
            Next
        Next
        ' AcceptChanges makes the filled zeros the unchanged baseline, so the rows do not look
        ' edited before the user types anything.
        dt.AcceptChanges()
        Return dt
    End Function

    ''' <summary>
    ''' Объекты формы 14 из Данные_14ГЛР (PRT "1") или Данные_14ГЛР_Плюс (PRT "2"), в колонках
    ''' nameColumns() (Объект и Порода — наименования кодов).
    ''' </summary>
    Public Shared Function ВзятьОбъекты(prt As String, codeLesn As String) As DataTable
        ' The table name chooses the database table: "1" reads Данные_14ГЛР and anything else
        ' reads Данные_14ГЛР_Плюс. СохранитьОбъекты later reuses this name for DELETE and INSERT.
        Dim dt As New DataTable("Данные_14ГЛР" & IIf(prt = "1", "", "_Плюс"))
        Using connect As New OleDbConnection(String.Format(strConnBD, strBD))
            connect.Open()
            ' The 15 columns come in the same order as props in НастроитьОбъекты, and PRT is a
            ' constant column marking the source table. The LEFT JOINs keep an object whose object
            ' or species code has no dictionary entry, with an empty name.
            Dim cmd As New OleDbCommand("SELECT D.КодСубъектаРФ, D.КодЛесничества, D.КодОбъектаЛС, '" & prt & "' AS PRT, D.КодПороды, O.Наименование AS Объект, D.НаименованиеУчЛесничества, D.Урочище, D.Квартал, D.Выделы, D.Площадь, P.Наименование AS Порода, D.Аттестация, D.Семеношение, D.Количество" &
                                        " FROM (" & dt.TableName & " AS D LEFT JOIN Сп_ОбъектЛС_14 AS O ON O.КодОбъектаЛС = D.КодОбъектаЛС) LEFT JOIN Сп_Порода AS P ON P.КодПороды = D.КодПороды" &
                                        " WHERE D.КодСубъектаРФ = @КодСубъекта AND (D.КодЛесничества = @КодЛесничества OR @Все = '*') ORDER BY D.КодЛесничества, D.НаименованиеУчЛесничества, D.Урочище, D.Квартал, D.Выделы", connect)
            cmd.Parameters.AddWithValue("@КодСубъекта", КодСубъекта)
            cmd.Parameters.AddWithValue("@КодЛесничества", codeLesn)
            cmd.Parameters.AddWithValue("@Все", codeLesn)
            Dim adp As New OleDbDataAdapter(cmd)
            adp.Fill(dt)
        End Using
        Return dt
    End Function

    ''' <summary>Колонки кодов и служебные колонки: в таблице и в выходном документе их не видно.</summary>
    Public Shared Function Скрыта(columnName As String) As Boolean
        ' For example, "КодЛесничества" is hidden while "КодСтроки" stays visible. Every column
        ' whose name starts with "Код", plus the listed service columns, is hidden.
        Return (columnName.StartsWith("Код") AndAlso columnName <> "КодСтроки") OrElse
            {"PRT", "Доступ", "Сумма", "Сумма2", "Меньше", "НомерВкладки", "БольшеСуммы"}.Contains(columnName)
    End Function

    ''' <summary>Итоговая строка: Доступ = 0, у формы 4 — строка « ИТОГО».</summary>
    Private Shared Function ЭтоИтог(row As DataRow) As Boolean
        ' In form 4 the total row is recognised by its name alone.
        If номерГЛР_безООПТ = "4" Then Return row("НаименованиеУчЛесничества").ToString = " ИТОГО"
        ' Tables without a Доступ column, such as form 9's, have no total rows.
        Return row.Table.Columns.Contains("Доступ") AndAlso row("Доступ").ToString = "0"
    End Function
#End Region

#Region "Загрузка"
    Private Sub frmContracts_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.Text = "Ввод и редактирование данных — " & appProject
            lbl_Лесничество.Text = IIf(номерГЛР.Contains("_ООПТ"), "ООПТ:", "Лесничество:")
            ' Fills the subject, forestry and period lists before any data is read.
            m_ОбновлениеСписковСубЛесн(cmbox_СубъектРФ, cmbox_Лесничество, cmbox_ПериодОтчета, 0, modeForm)
            ЗаполнитьРазделы()

            If номерГЛР_безООПТ = "14" Then
                lbl_Данные.Text = "Объекты лесного семеноводства"
                lbl_Данные.Visible = True
                lbl_Плюс.Visible = True
                dgv_Плюс.Visible = True
                btn_Удалить.Visible = True
                btn_Добавить.Visible = True
                НастроитьОбъекты(dgv_Данные)
                НастроитьОбъекты(dgv_Плюс)
                ПоказатьОбъекты()
            Else
                ПоказатьДанные()
            End If
            ' Set only after the grids are bound, so that the Фильтр call below is the first one
            ' to actually run.
            isLoaded = True
            Фильтр()
        Catch ex As Exception
            MsgBox("Ошибка при загрузке данных: " & vbNewLine & ex.Message, vbExclamation, "Ошибка")
        End Try
    End Sub

    ''' <summary>Разделы таблицы: вкладки форм 15 и 16, категории лесов формы 8, право пользования формы 9.</summary>
    Private Sub ЗаполнитьРазделы()
        ' Each form with sections picks a dictionary table from ds, the column whose value filters
        ' the rows, and the column shown in the list.
        Dim tbl As String = ""
        Dim value As String = ""
        Dim display As String = ""
        Select Case номерГЛР_безООПТ
            Case "8" : tbl = "Сп_КатегорииЛесов" : value = "КодКЛ" : display = "НаименованиеКЛ"
            Case "9" : tbl = "Сп_ВидПраваПользования" : value = "КодВидПраваПользования" : display = "ВидПраваПользования"
            Case "15", "16" : tbl = "Сп_ВидМероприятий_" & номерГЛР_безООПТ : value = "НомерВкладки" : display = "Вкладки"
            ' Forms without sections hide the list and leave its Tag empty, and Фильтр then adds
            ' no section condition.
            Case Else
                lbl_Раздел.Visible = False
                cmbox_Раздел.Visible = False
                Exit Sub
        End Select
        Dim dv As New DataView(ds.Tables(tbl))
        ' Form 8 keeps the dictionary table's own row order; the other forms are sorted by the
        ' value column.
        If номерГЛР_безООПТ <> "8" Then dv.Sort = value
        cmbox_Раздел.DisplayMember = display
        cmbox_Раздел.ValueMember = value
        cmbox_Раздел.DataSource = dv
        ' The Tag holds the filter column name, and Фильтр uses it as the left side of the section
        ' condition.
        cmbox_Раздел.Tag = value
    End Sub

    Private Sub ПоказатьДанные()
        ' A DataSet cannot hold two tables with the same name, so the previous "Данные" table is
        ' removed before the fresh one is added.
        If ds.Tables.Contains("Данные") Then ds.Tables.Remove("Данные")
        ds.Tables.Add(ВзятьДанные())
        Dim headers As String() = nameColumns()
        Dim editable As New List(Of String)
        ЗапросДанных(editable)

        dgv_Данные.DataSource = New DataView(ds.Tables("Данные"))
        For i As Integer = 0 To dgv_Данные.Columns.Count - 1
            With dgv_Данные.Columns(i)
                ' Headers are assigned by column position. Columns past the end of nameColumns()
                ' keep their generated header.
                If i < headers.Length Then .HeaderText = headers(i)
                ' Visibility follows Скрыта, so the grid and the Excel report hide the same
                ' columns.
                .Visible = Not Скрыта(.DataPropertyName)
                .ReadOnly = Not editable.Contains(.DataPropertyName)
                .SortMode = DataGridViewColumnSortMode.NotSortable
            End With
        Next
        Фильтр()
    End Sub

    ''' <summary>Сетка объектов формы 14: 15 колонок nameColumns(), выбор из списков.</summary>
    Private Sub НастроитьОбъекты(grid As DataGridView)
        Dim headers As String() = nameColumns()
        Dim props As String() = {"КодСубъектаРФ", "КодЛесничества", "КодОбъектаЛС", "PRT", "КодПороды", "Объект", "НаименованиеУчЛесничества",
                                 "Урочище", "Квартал", "Выделы", "Площадь", "Порода", "Аттестация", "Семеношение", "Количество"}
        ' Turning off generated columns keeps the grid to exactly the 15 columns built here,
        ' whatever the bound table contains.
        grid.AutoGenerateColumns = False
        grid.Columns.Clear()
        For i As Integer = 0 To props.Length - 1
            Dim col As DataGridViewColumn
            ' Columns 5, 6 and 11 (Объект, district forestry and Порода) become drop-down lists,
            ' and the rest are text columns.
            If i = 5 Or i = 6 Or i = 11 Then
                Dim cmb As New DataGridViewComboBoxColumn With {.DisplayStyle = DataGridViewComboBoxDisplayStyle.DropDownButton}
                Select Case i
                    Case 5 : cmb.DataSource = ds.Tables("Сп_ОбъектЛС_14") : cmb.ValueMember = "Наименование"
                    Case 6 : cmb.DataSource = New DataView(ds.Tables("Словарь_УчЛесничеств")) : cmb.ValueMember = "НаименованиеУчЛесничества"
                    Case 11 : cmb.DataSource = ds.Tables("Сп_Порода") : cmb.ValueMember = "Наименование"
                End Select
                ' Value and display are both the name, so the cell stores the name. The matching
                ' code is set in dgv_Объекты_CellValueChanged.
                cmb.DisplayMember = cmb.ValueMember
                col = cmb
            Else
                col = New DataGridViewTextBoxColumn
            End If
            col.DataPropertyName = props(i)
            col.HeaderText = headers(i)
            ' Columns 0 to 4 (the three codes, PRT and the species code) stay bound but hidden.
            col.Visible = Not (i <= 4)
            col.SortMode = DataGridViewColumnSortMode.NotSortable
            grid.Columns.Add(col)
        Next
    End Sub

    Private Sub ПоказатьОбъекты()
        Dim codeLesn As String = ВыбранноеЛесничество()
        For Each grid As DataGridView In {dgv_Данные, dgv_Плюс}
            Dim prt As String = IIf(grid Is dgv_Данные, "1", "2")
            Dim dt As DataTable = ВзятьОбъекты(prt, codeLesn)
            ' These defaults fill rows created by btn_Добавить_Click with the current subject,
            ' forestry and table marker. Numeric columns get 0 instead of DBNull.
            dt.Columns("КодСубъектаРФ").DefaultValue = КодСубъекта
            dt.Columns("КодЛесничества").DefaultValue = codeLesn
            dt.Columns("PRT").DefaultValue = prt
            For Each col As DataColumn In dt.Columns
                If col.DataType Is GetType(Double) Then col.DefaultValue = 0
            Next
            ' Each load narrows the district forestry list to the selected forestry. Quotes are
            ' doubled so the filter expression stays valid.
            CType(grid.Columns(6), DataGridViewComboBoxColumn).DataSource = New DataView(ds.Tables("Словарь_УчЛесничеств"),
                "КодСубъектаРФ = '" & КодСубъекта.Replace("'", "''") & "' AND КодЛесничества = '" & codeLesn.Replace("'", "''") & "'", "", DataViewRowState.CurrentRows)
            grid.DataSource = dt
        Next
    End Sub

    Private Function ВыбранноеЛесничество() As String
        ' Returns an empty string when nothing is selected, and the queries then match no
        ' forestry.
        Return If(cmbox_Лесничество.SelectedValue Is Nothing, "", cmbox_Лесничество.SelectedValue.ToString)
    End Function
#End Region

#Region "Отбор и итоги"
    ''' <summary>Таблица показывает выбранное лесничество и раздел.</summary>
    Private Sub Фильтр()
        ' Form 14 grids are bound to DataTables, not DataViews, so only the other forms are
        ' filtered here.
        If Not isLoaded OrElse номерГЛР_безООПТ = "14" OrElse Not TypeOf dgv_Данные.DataSource Is DataView Then Exit Sub
        ' Example: forestry "05" with section "2" in form 9 gives "КодЛесничества = '05' AND
        ' КодВидПраваПользования = '2'". A section value of "0" adds no section condition.
        Dim filter As String = "КодЛесничества = '" & ВыбранноеЛесничество().Replace("'", "''") & "'"
        If cmbox_Раздел.Tag IsNot Nothing AndAlso cmbox_Раздел.SelectedValue IsNot Nothing AndAlso cmbox_Раздел.SelectedValue.ToString <> "0" Then
            filter &= String.Format(" AND {0} = '{1}'", cmbox_Раздел.Tag, cmbox_Раздел.SelectedValue.ToString.Replace("'", "''"))
        End If
        CType(dgv_Данные.DataSource, DataView).RowFilter = filter
        ОтметитьИтоги()
    End Sub

    ''' <summary>
    ''' One handler serves both the forestry list and the section list.
    ''' </summary>
    Private Sub cmbox_Лесничество_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbox_Лесничество.SelectedIndexChanged, cmbox_Раздел.SelectedIndexChanged
        If Not isLoaded Then Exit Sub
        Принять()
        If номерГЛР_безООПТ = "14" Then ПоказатьОбъекты() Else Фильтр()
    End Sub

    ''' <summary>Введённое в сетках принимается в их таблицы.</summary>
    Private Sub Принять()
        For Each grid As DataGridView In {dgv_Данные, dgv_Плюс}
            ' EndEdit commits the open cell, and EndCurrentEdit then pushes the current row into
            ' its bound DataRow. The null check covers dgv_Плюс, which has no source outside form
            ' 14.
            grid.EndEdit()
            If grid.DataSource IsNot Nothing Then Me.BindingContext(grid.DataSource).EndCurrentEdit()
        Next
    End Sub

    ''' <summary>Итоговые строки только для чтения.</summary>
    Private Sub ОтметитьИтоги()
        For Each gridRow As DataGridViewRow In dgv_Данные.Rows
            If ЭтоИтог(CType(gridRow.DataBoundItem, DataRowView).Row) Then
                ' Total rows are computed by ПересчитатьИтоги, so they are locked against typing
                ' and shown in grey.
                gridRow.ReadOnly = True
                gridRow.DefaultCellStyle.BackColor = Color.Gainsboro
            End If
        Next
    End Sub

    ''' <summary>
    ''' Итоговая строка — сумма строк того же лесничества, у которых Сумма или Сумма2 равна её коду
    ''' (у формы 4 « ИТОГО» — сумма остальных строк лесничества).
    ''' </summary>
    Private Sub ПересчитатьИтоги()
        ' Forms 9, 14 and 16, and any other number, have no totals to recalculate.
        Dim codeColumn As String = ""
        Select Case номерГЛР_безООПТ
            Case "4" : codeColumn = "НаименованиеУчЛесничества"
            Case "8" : codeColumn = "КодВидаРубок"
            Case "15" : codeColumn = "КодВидыМероприятий"
            Case "17" : codeColumn = "КодТипаДороги"
            Case Else : Exit Sub
        End Select
        Dim dt As DataTable = ds.Tables("Данные")
        ' Only Double columns are summed. Text, code and date columns of a total row are left as
        ' they are.
        Dim numbers As List(Of DataColumn) = (From c As DataColumn In dt.Columns Where c.DataType Is GetType(Double)).ToList()
        ' Totals of totals (form 8: "300" from "100", "200", "400") are right after the last pass.
        For pass As Integer = 1 To 3
            For Each total As DataRow In dt.Rows
                If Not ЭтоИтог(total) Then Continue For
                ' Example for form 17: a total row with КодТипаДороги "1" sums the rows of the
                ' same subject and forestry whose Сумма or Сумма2 is "1". Parts of 2.5 and 4 give
                ' 6.5.
                Dim parts As List(Of DataRow) = (From r As DataRow In dt.Rows
                                                 Where r IsNot total AndAlso r("КодСубъектаРФ").ToString = total("КодСубъектаРФ").ToString AndAlso
                                                     r("КодЛесничества").ToString = total("КодЛесничества").ToString AndAlso
                                                     If(номерГЛР_безООПТ = "4", Not ЭтоИтог(r),
                                                         r("Сумма").ToString = total(codeColumn).ToString Or r("Сумма2").ToString = total(codeColumn).ToString)).ToList()
                For Each col As DataColumn In numbers
                    ' Parts with DBNull count as 0. A total with no parts becomes 0.
                    Dim sum As Double = parts.Sum(Function(r) CDbl(IIf(IsDBNull(r(col)), 0, r(col))))
                    ' The value is written only when it differs, so unchanged totals are not
                    ' marked Modified. A DBNull total never equals the sum and is always written.
                    If Not total(col).Equals(sum) Then total(col) = sum
                Next
            Next
        Next
    End Sub

    Private Sub dgv_Данные_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgv_Данные.CellValueChanged
        If Not isLoaded Or isCalc Or номерГЛР_безООПТ = "14" Then Exit Sub
        ' The flag stops a new recalculation from starting while one is still running.
        isCalc = True
        ПересчитатьИтоги()
        isCalc = False
    End Sub

    ''' <summary>Выбранные объект и порода формы 14 дают свои коды.</summary>
    Private Sub dgv_Объекты_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgv_Данные.CellValueChanged, dgv_Плюс.CellValueChanged
        ' This handler also receives dgv_Данные events, but acts only for form 14 and only on the
        ' Объект and Порода columns.
        If номерГЛР_безООПТ <> "14" Or e.RowIndex < 0 Or (e.ColumnIndex <> 5 And e.ColumnIndex <> 11) Then Exit Sub
        Dim grid As DataGridView = sender
        Dim codeColumn As String = IIf(e.ColumnIndex = 5, "КодОбъектаЛС", "КодПороды")
        ' The chosen name is looked up in the dictionary table. Quotes are doubled for the Select
        ' expression, and the first match supplies the code.
        Dim found As DataRow() = ds.Tables(IIf(e.ColumnIndex = 5, "Сп_ОбъектЛС_14", "Сп_Порода")).Select("Наименование = '" & grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString.Replace("'", "''") & "'")
        ' With no match, the row keeps its previous code.
        If found.Length > 0 Then CType(grid.Rows(e.RowIndex).DataBoundItem, DataRowView)(codeColumn) = found(0)(codeColumn)
    End Sub

    Private Sub dgv_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgv_Данные.DataError, dgv_Плюс.DataError
        ' Cell errors, such as a stored value missing from a drop-down list, are dropped instead
        ' of being shown as DataGridView's error dialog.
        e.ThrowException = False
    End Sub
#End Region

#Region "Сохранение"
    Private Sub btn_Сохранить_Click(sender As Object, e As EventArgs) Handles btn_Сохранить.Click
        Принять()
        Cursor = Cursors.WaitCursor
        Try
            ' Form 14 writes its objects directly and then reloads them from the database, so the
            ' grids show what was stored.
            If номерГЛР_безООПТ = "14" Then
                СохранитьОбъекты()
                ПоказатьОбъекты()
            Else
                ПересчитатьИтоги()
                ' Returning here skips reloading, and the Finally block still restores the cursor.
                If m_ОбновитьДанные(Me) = False Then Exit Sub
                m_ПересчитатьСуммы()
                ПоказатьДанные()
            End If
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>Объекты выбранного лесничества в обеих таблицах формы 14 заменяются строками сеток.</summary>
    Private Sub СохранитьОбъекты()
        ' Only these stored columns are written. PRT, Объект and Порода exist only for display.
        Dim columns As String() = {"КодСубъектаРФ", "КодЛесничества", "КодОбъектаЛС", "КодПороды", "НаименованиеУчЛесничества", "Урочище", "Квартал", "Выделы", "Площадь", "Аттестация", "Семеношение", "Количество"}
        Using connect As New OleDbConnection(String.Format(strConnBD, strBD))
            connect.Open()
            ' The DELETE and INSERT statements for both tables run in one transaction, so a
            ' failure in any statement rolls both tables back to their previous rows.
            Dim tran As OleDbTransaction = connect.BeginTransaction()
            Dim cmd As New OleDbCommand With {.Connection = connect, .Transaction = tran}
            Try
                For Each grid As DataGridView In {dgv_Данные, dgv_Плюс}
                    Dim dt As DataTable = CType(grid.DataSource, DataTable)
                    cmd.Parameters.Clear()
                    ' All objects of the selected forestry are deleted first, then every row still
                    ' in the grid's table is inserted again.
                    cmd.CommandText = "DELETE FROM " & dt.TableName & " WHERE КодСубъектаРФ = @КодСубъекта AND КодЛесничества = @КодЛесничества"
                    cmd.Parameters.AddWithValue("@КодСубъекта", КодСубъекта)
                    cmd.Parameters.AddWithValue("@КодЛесничества", ВыбранноеЛесничество())
                    cmd.ExecuteNonQuery()

                    ' Example: "INSERT INTO Данные_14ГЛР (КодСубъектаРФ, …, Количество) VALUES
                    ' (@КодСубъектаРФ, …, @Количество)". The parameters below are added in this
                    ' same order, because OleDb binds them by position.
                    cmd.CommandText = String.Format("INSERT INTO {0} ({1}) VALUES (@{2})", dt.TableName, String.Join(", ", columns), String.Join(", @", columns))
                    For Each row As DataRow In dt.Rows
                        ' Rows deleted in the grid are skipped. A deleted DataRow's current values
                        ' cannot be read.
                        If row.RowState = DataRowState.Deleted Then Continue For
                        cmd.Parameters.Clear()
                        For Each col As String In columns
                            ' Empty text is stored as '', so that deleteRow finds the row again.
                            cmd.Parameters.AddWithValue("@" & col, IIf(IsDBNull(row(col)) And dt.Columns(col).DataType Is GetType(String), "", row(col)))
                        Next
                        cmd.ExecuteNonQuery()
                    Next
                Next
                tran.Commit()
            Catch ex As Exception
                tran.Rollback()
                MsgBox("Ошибка при обновлении данных: " & vbCrLf & ex.Message, vbExclamation, "Ошибка")
            End Try
        End Using
    End Sub

    Private Sub dgv_Enter(sender As Object, e As EventArgs) Handles dgv_Данные.Enter, dgv_Плюс.Enter
        ' Remembers the grid that last took focus, for the Add and Delete buttons.
        gridActive = sender
    End Sub

    ''' <summary>Новый объект формы 14 в сетке, где стоит курсор.</summary>
    Private Sub btn_Добавить_Click(sender As Object, e As EventArgs) Handles btn_Добавить.Click
        ' Before any grid has had focus, both buttons act on dgv_Данные.
        Dim grid As DataGridView = If(gridActive, dgv_Данные)
        ' Adding a row without values lets the column defaults set in ПоказатьОбъекты fill its
        ' codes and zeros.
        CType(grid.DataSource, DataTable).Rows.Add()
        ' The cursor moves to the Объект column of the new row, the first choice the user makes.
        grid.CurrentCell = grid.Rows(grid.Rows.Count - 1).Cells(5)
    End Sub

    ''' <summary>Объект формы 14, выбранный в сетке, удаляется из своей таблицы.</summary>
    Private Sub btn_Удалить_Click(sender As Object, e As EventArgs) Handles btn_Удалить.Click
        Dim grid As DataGridView = If(gridActive, dgv_Данные)
        If grid.CurrentRow Is Nothing Then Exit Sub
        ' The row is removed from the grid's table only when deleteRow reports success. Otherwise
        ' the grid is left unchanged.
        If deleteRow(IIf(grid Is dgv_Данные, "1", "2"), grid.CurrentRow) Then
            CType(grid.CurrentRow.DataBoundItem, DataRowView).Delete()
        Else
            MsgBox("Не удалось удалить строку.", vbExclamation, "Ошибка")
        End If
    End Sub

    Private Sub btn_Закрыть_Click(sender As Object, e As EventArgs) Handles btn_Закрыть.Click
        Me.Close()
    End Sub
#End Region

End Class
