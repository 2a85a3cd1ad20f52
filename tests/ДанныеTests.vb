Imports _0_ГЛР_ОИП_24

''' <summary>
''' Same collection as ГлавнаяTests, because both share the module state and database files.
''' </summary>
<Collection("Программа")>
Public Class ДанныеTests

    <Fact>
    Public Sub Ввод_Форма9_ДвеСтрокиДвухЛесничеств_СохраняютсяИПоказываютсяСнова()
        Dim frm = Запустить("9")
        Подтвердить(frm, "50", "*")
        Dim data = ВводДанных(frm)
        Assert.Equal("Дмитровское", data.cmbox_Лесничество.Text)
        Ввести(data.dgv_Данные, "Аренда", "ДревесинаГа", 3)
        Ввести(data.dgv_Данные, "Аренда", "Древесина", 1.5)
        ' Switching to district 02 before saving must keep the unsaved entries for 01. Both
        ' districts' rows are expected after a single save.
        data.cmbox_Лесничество.SelectedValue = "02"
        Ввести(data.dgv_Данные, "Безвозмездное пользование", "Охота", 7)
        data.btn_Сохранить.PerformClick()
        data.Close()

        Dim rows = Запрос("SELECT КодЛесничества, КодВидПраваПользования, ДревесинаГа, Древесина, Охота FROM Данные_9ГЛР ORDER BY КодЛесничества")
        Assert.Equal(2, rows.Rows.Count)
        ' Cells left blank are stored as 0. The decimal shows as "1,5" because the module sets the
        ' thread culture to ru-RU before String.Join formats the value.
        Assert.Equal("01|1|3|1,5|0", String.Join("|", rows.Rows(0).ItemArray))
        Assert.Equal("02|3|0|0|7", String.Join("|", rows.Rows(1).ItemArray))

        data = ВводДанных(frm)
        Dim shown = data.dgv_Данные.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("ВидПраваПользования").Value = "Аренда")
        Assert.Equal(1.5, shown.Cells("Древесина").Value)
    End Sub

    <Fact>
    Public Sub Ввод_Форма15_НулеваяСтрокаНеХранится_ИтогиСуммаИСумма2()
        Dim frm = Запустить("15")
        Подтвердить(frm, "50", "02")
        Dim data = ВводДанных(frm)
        ' This form's section key is given as a Long, while form 8 below uses a string.
        data.cmbox_Раздел.SelectedValue = 3L
        Ввести(data.dgv_Данные, "Искусственное лесовосстановление", "ОбъёмУстан", 2)
        Ввести(data.dgv_Данные, "Естественное лесовосстановление", "ОбъёмУстан", 3)
        Ввести(data.dgv_Данные, "Уход за лесными культурами", "ОбъёмУстан", 4)
        data.btn_Сохранить.PerformClick()

        Dim rows = Запрос("SELECT КодВидыМероприятий, ОбъёмУстан FROM Данные_15ГЛР ORDER BY КодВидыМероприятий")
        ' Only rows with values are stored. 30210=2 and 30220=3 add up to 30200=5, and 30200 plus
        ' 30300=4 gives the top row 30100=9.
        Assert.Equal("30100:9 30200:5 30210:2 30220:3 30300:4", String.Join(" ", rows.Rows.Cast(Of DataRow).Select(Function(r) r(0) & ":" & r(1))))
        Dim total = data.dgv_Данные.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("КодВидыМероприятий").Value = "30100")
        Assert.Equal(9.0, total.Cells("ОбъёмУстан").Value)
        ' The computed total row is locked against editing.
        Assert.True(total.ReadOnly)
    End Sub

    <Fact>
    Public Sub Ввод_Форма14_ДваОбъектаДобавлены_ОдинУдалён()
        Dim frm = Запустить("14")
        Подтвердить(frm, "50", "01")
        Dim data = ВводДанных(frm)
        ' Each array holds the target grid and then the values for cells 5, 6, 7, 10 and 11. The
        ' Zip below skips the grid and pairs each cell index with its value.
        For Each values In {New Object() {data.dgv_Данные, "Лесосеменная плантация", "Дмитровское участковое", "Урочище 1", 2.5, "Сосна обыкновенная"},
                            New Object() {data.dgv_Данные, "Постоянный лесосеменной участок", "Северное участковое", "Урочище 2", 4, "Ель европейская"},
                            New Object() {data.dgv_Плюс, "Плюсовое дерево", "Северное участковое", "", 0, "Лиственница сибирская"}}
            Dim grid As DataGridView = values(0)
            ' Добавить adds a row to whichever grid has focus, so the grid is focused first. The
            ' new row is taken as the last one.
            grid.Focus()
            data.btn_Добавить.PerformClick()
            Dim row = grid.Rows(grid.Rows.Count - 1)
            For Each cv In {5, 6, 7, 10, 11}.Zip(values.Skip(1), Function(c, v) New With {c, v})
                Ввести(row.Cells(cv.c), cv.v)
            Next
        Next
        data.btn_Сохранить.PerformClick()
        ' The plus tree goes to the separate Данные_14ГЛР_Плюс table, so only two objects are
        ' counted here.
        Assert.Equal(2, Запрос("SELECT * FROM Данные_14ГЛР").Rows.Count)

        data.dgv_Данные.Focus()
        ' Удалить removes the row holding the current cell, here the first object, Урочище 1.
        data.dgv_Данные.CurrentCell = data.dgv_Данные.Rows(0).Cells(7)
        data.btn_Удалить.PerformClick()
        data.Close()

        Dim rest = Запрос("SELECT КодЛесничества, КодОбъектаЛС, Урочище, Площадь FROM Данные_14ГЛР")
        Assert.Equal("01|02|Урочище 2|4", String.Join("|", rest.Rows.Cast(Of DataRow).Single().ItemArray))
        Assert.Equal("03|Северное участковое", String.Join("|", Запрос("SELECT КодПороды, НаименованиеУчЛесничества FROM Данные_14ГЛР_Плюс").Rows(0).ItemArray))
        data = ВводДанных(frm)
        Assert.Equal("Урочище 2", data.dgv_Данные.Rows(0).Cells(7).Value)
    End Sub

    <Fact>
    Public Sub Итоги_Форма4_ИТОГО_СуммаУчастковых()
        Dim frm = Запустить("4")
        Подтвердить(frm, "50", "01")
        Dim data = ВводДанных(frm)
        Ввести(data.dgv_Данные, "Дмитровское участковое", "Площадь", 100)
        Ввести(data.dgv_Данные, "Северное участковое", "Площадь", 250)
        Ввести(data.dgv_Данные, "Северное участковое", "КолКвартал", 4)
        data.btn_Сохранить.PerformClick()
        ' The total row is keyed by ' ИТОГО' with a leading space. Area is 100+250=350, and
        ' КолКвартал is 4, taken from the only district that has one.
        Assert.Equal("350|4", String.Join("|", Запрос("SELECT Площадь, КолКвартал FROM Данные_4ГЛР WHERE НаименованиеУчЛесничества = ' ИТОГО'").Rows(0).ItemArray))
    End Sub

    <Fact>
    Public Sub Итоги_Форма8_КатегорииИВсеКатегории()
        Dim frm = Запустить("8")
        Подтвердить(frm, "50", "01")
        Dim data = ВводДанных(frm)
        data.cmbox_Раздел.SelectedValue = "1"
        Ввести(data.dgv_Данные, "Рубки спелых и перестойных насаждений", "РЛОбъёмХвСосна", 10)
        Ввести(data.dgv_Данные, "Рубки спелых и перестойных насаждений", "РЛОбъёмХвЕль", 5)
        data.cmbox_Раздел.SelectedValue = "2"
        Ввести(data.dgv_Данные, "Рубки спелых и перестойных насаждений", "РЛОбъёмХвСосна", 2)
        data.btn_Сохранить.PerformClick()
        Dim rows = Запрос("SELECT КодВидаРубок, РЛОбъёмВсего, РЛОбъёмХвИтого FROM Данные_8ГЛР ORDER BY КодВидаРубок")
        ' Section 1 gives 10+5=15 in rows 100 and 115, and section 2 gives 2 in rows 200 and 215.
        ' Rows 300 and 315 hold both sections together, 15+2=17.
        Assert.Equal("100:15:15 115:15:15 200:2:2 215:2:2 300:17:17 315:17:17", String.Join(" ", rows.Rows.Cast(Of DataRow).Select(Function(r) String.Join(":", r.ItemArray))))
    End Sub

    <Fact>
    Public Sub Итоги_Форма17_СтрокиИСтрока00()
        Dim frm = Запустить("17")
        Подтвердить(frm, "50", "01")
        Dim data = ВводДанных(frm)
        Ввести(data.dgv_Данные, "Круглогодового действия", "1ЛВ", 2)
        Ввести(data.dgv_Данные, "Круглогодового действия", "ВсегоОП", 5)
        Ввести(data.dgv_Данные, "Сезонного действия", "2ЛХ", 3)
        data.btn_Сохранить.PerformClick()
        Dim rows = Запрос("SELECT КодТипаДороги, Всего, ВсегоЛВ, ВсегоЛХ FROM Данные_17ГЛР ORDER BY КодТипаДороги")
        ' Row 01 totals 1ЛВ 2 plus ВсегоОП 5 as 7, and row 02 gets 3. Row 00 sums both rows: Всего
        ' 10, ЛВ 2, ЛХ 3.
        Assert.Equal("00:10:2:3 01:7:2:0 02:3:0:3", String.Join(" ", rows.Rows.Cast(Of DataRow).Select(Function(r) String.Join(":", r.ItemArray))))
    End Sub

End Class
