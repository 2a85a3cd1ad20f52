Imports System.IO
Imports OfficeOpenXml

''' <summary>
''' Выходные документы: книга Excel формы номерГЛР в папке Выходные_документы.
''' </summary>
Module L_Отчёты

    ''' <summary>
    ''' Форма N-ГЛР организации из Вход за период из ПериодОтчета: заголовок, субъект, лесничество,
    ''' период, шапка из nameColumns() и строки в порядке экрана ввода данных.
    ''' </summary>
    Public Sub L_Форма_ГЛР()
        ' Any failure while building or opening the workbook is caught here and shown to the user
        ' in a message box; nothing is rethrown to the caller.
        Try
            Dim nameSub As String = frmMain.cmbox_СубъектРФ.Text
            Dim nameLes As String = frmMain.cmbox_Лесничество.Text
            Dim period As String = frmMain.cmbox_ПериодОтчета.Text
            Dim title As String = ""
            ' When the form number has no title, TryGetValue leaves title as Nothing, and the
            ' first cell then holds the project name with empty quotes.
            dict_Заголовок.TryGetValue(номерГЛР_безООПТ, title)

            ' Example: form "15", variant "МО", subject "Субъект" and forestry "(Все)" give
            ' "15_ГЛР_МО_Субъект_<period>.xlsx". A named forestry is added with its double quotes
            ' removed.
            Dim fileName As String = номерГЛР_безООПТ & "_ГЛР_" & IIf(ООПТ_МО_Или_Нет = "", "", ООПТ_МО_Или_Нет & "_") & nameSub &
                IIf(nameLes <> "(Все)", "_" & nameLes.Replace("""", ""), "") & "_" & period & ".xlsx"
            Dim pathFile As String = Application.StartupPath & "\Выходные_документы\" & fileName
            ' ExcelPackage opens an existing file instead of starting a new book, so an old report
            ' would already contain this sheet name and Add would fail.
            If File.Exists(pathFile) Then File.Delete(pathFile)

            Using pck As New ExcelPackage(New FileInfo(pathFile))
                Dim ws As ExcelWorksheet = pck.Workbook.Worksheets.Add(номерГЛР_безООПТ & "-ГЛР")
                ws.Cells(1, 1).Value = appProject & " «" & title & "»"
                ws.Cells(1, 1).Style.Font.Bold = True
                ws.Cells(2, 1).Value = "Субъект РФ: " & nameSub
                ws.Cells(3, 1).Value = IIf(номерГЛР.Contains("_ООПТ"), "ООПТ: ", "Лесничество: ") & nameLes
                ws.Cells(4, 1).Value = "Период отчёта: " & period

                Dim headers As String() = nameColumns()
                ' Rows 1 to 4 hold the caption and row 5 stays empty. Row 6 is the header row that
                ' is made bold at the end, and data starts at row 7.
                Dim r As Integer = 6
                If номерГЛР_безООПТ = "14" Then
                    ' Объекты обеих таблиц, без колонок кодов.
                    For c As Integer = 5 To 14
                        ' ВзятьОбъекты returns 15 columns. Indexes 5 to 14 (Объект to Количество)
                        ' go to sheet columns 1 to 10, which skips the code and PRT columns.
                        ws.Cells(r, c - 4).Value = headers(c)
                    Next
                    For Each prt As String In {"1", "2"}
                        ' The objects of both tables are written one after another under a single
                        ' header. This uses the global КодЛесничества rather than the forestry
                        ' chosen in the input form.
                        For Each row As DataRow In frmContracts.ВзятьОбъекты(prt, КодЛесничества).Rows
                            r += 1
                            For c As Integer = 5 To 14
                                ws.Cells(r, c - 4).Value = row(c)
                            Next
                        Next
                    Next
                Else
                    Dim dt As DataTable = frmContracts.ВзятьДанные()
                    ' The Скрыта rule is the same one the input grid applies, so the sheet shows
                    ' the columns the screen shows. Headers are still looked up by each column's
                    ' original index.
                    Dim visible As List(Of Integer) = (From i As Integer In Enumerable.Range(0, dt.Columns.Count)
                                                       Where Not frmContracts.Скрыта(dt.Columns(i).ColumnName)).ToList()
                    For c As Integer = 0 To visible.Count - 1
                        ws.Cells(r, c + 1).Value = headers(visible(c))
                    Next
                    For Each row As DataRow In dt.Rows
                        r += 1
                        For c As Integer = 0 To visible.Count - 1
                            ws.Cells(r, c + 1).Value = row(visible(c))
                            If TypeOf row(visible(c)) Is Date Then ws.Cells(r, c + 1).Style.Numberformat.Format = "dd.mm.yyyy"
                        Next
                    Next
                End If
                ws.Row(6).Style.Font.Bold = True
                pck.Save()
            End Using

            ' The file is opened only after the Using block has saved and released the package.
            System.Diagnostics.Process.Start(pathFile)
        Catch ex As Exception
            MsgBox("Ошибка при создании выходного документа: " & vbNewLine & ex.Message, vbExclamation, "Ошибка")
        End Try
    End Sub

End Module
