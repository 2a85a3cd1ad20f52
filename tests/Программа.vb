Imports System.Reflection
Imports System.Text
Imports Mono.Data.Sqlite
Imports _0_ГЛР_ОИП_24

''' <summary>
''' Запуск программы так, как её запускает пользователь: базы сборки рядом с программой, главное
''' окно по умолчанию (frmMain), ответы на её вопросы, запись того, что она открывает (xdg-open).
''' </summary>
Public Module Программа

    Public ReadOnly Папка As String = Application.StartupPath
    Public ReadOnly Открытые As String = Path.Combine(Папка, "открытые.txt")
    Public ReadOnly Ответы As New Queue(Of DialogResult)
    Public ReadOnly Сообщения As New List(Of String)

    Sub New()
        ' The desktop's xdg-open is replaced by one that records what the program opens.
        Dim bin As String = Path.Combine(Папка, "fakebin")
        Directory.CreateDirectory(bin)
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> '" & Открытые & "'" & vbLf)
        Mono.Unix.Native.Syscall.chmod(Path.Combine(bin, "xdg-open"), Mono.Unix.Native.FilePermissions.ACCESSPERMS)
        Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ru-RU")
    End Sub

    ''' <summary>Новые базы сборки, пустые папки и настройки формы; открывает главное окно.</summary>
    Public Function Запустить(form As String, Optional вариант As String = "") As frmMain
        Закрыть()
        For Each f As String In Directory.GetFiles(Path.Combine(Папка, "fresh"), "*.mdb")
            File.Copy(f, Path.Combine(Папка, Path.GetFileName(f)), True)
        Next
        For Each f As String In Directory.GetFiles(Папка, "*.mdb.zip").Concat(Directory.GetFiles(Папка, "Протокол*.txt"))
            File.Delete(f)
        Next
        For Each folder As String In {"Загрузка", "АрхивыДляПересылки", "Выходные_документы"}
            If Directory.Exists(Path.Combine(Папка, folder)) Then Directory.Delete(Path.Combine(Папка, folder), True)
            Directory.CreateDirectory(Path.Combine(Папка, folder))
        Next
        File.Delete(Открытые)
        Сообщения.Clear()

        ООПТ_МО_Или_Нет = вариант
        номерГЛР_безООПТ = form
        номерГЛР = form & IIf(вариант = "", "", "_" & вариант)
        дефис_ООПТ = IIf(вариант = "", "", "_")
        СоздаемНовуюВерсию = False
        strBD = String.Format("{0}\БД_{1}_ГЛР{2}{3}_3.0.mdb", Application.StartupPath, form, дефис_ООПТ, вариант)
        КодСубъекта = ""
        КодЛесничества = ""
        listTables = New List(Of String) From {"Вход", "ПериодОтчета"}
        ds = New DataSet
        Return Открыть()
    End Function

    ''' <summary>Открывает главное окно снова (перезапуск на той же базе).</summary>
    Public Function Открыть() As frmMain
        Закрыть()
        Dim frm As frmMain = Global._0_ГЛР_ОИП_24.My.MyProject.Forms.frmMain
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Public Sub Закрыть()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
            f.Dispose()
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>Выполняет действие, отвечая на окна сообщений по порядку (ответов нет — OK).</summary>
    Public Function Ответить(action As Action, ParamArray answers() As DialogResult) As List(Of String)
        For Each a As DialogResult In answers
            Ответы.Enqueue(a)
        Next
        Dim count As Integer = Сообщения.Count
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, AddressOf ЗакрытьСообщение
        timer.Start()
        Try
            action()
            Application.DoEvents()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Assert.Empty(Ответы)
        Return Сообщения.Skip(count).ToList()
    End Function

    Private Sub ЗакрытьСообщение(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                Сообщения.Add(f.Text & ": " & CStr(field.GetValue(f)))
                f.DialogResult = If(Ответы.Count > 0, Ответы.Dequeue(), DialogResult.OK)
            End If
        Next
    End Sub

    ''' <summary>Строки запроса к базе (по умолчанию — к базе программы).</summary>
    Public Function Запрос(sql As String, Optional file As String = Nothing) As DataTable
        Dim dt As New DataTable
        Using conn As New SqliteConnection("Data Source=" & If(file, strBD).Replace("\", "/") & ";Version=3")
            conn.Open()
            Using adp As New SqliteDataAdapter(sql, conn)
                adp.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    ''' <summary>Посторонний Блокнот: процесс notepad, который программа не открывала.</summary>
    Public Function Блокнот() As Object
        Dim file As String = Path.Combine(Папка, "notepad")
        If Not IO.File.Exists(file) Then IO.File.Copy("/bin/sleep", file)
        Mono.Unix.Native.Syscall.chmod(file, Mono.Unix.Native.FilePermissions.ACCESSPERMS)
        ' The framework's Process: the program's stand-in has the same name.
        Dim process As Type = GetType(Diagnostics.ProcessStartInfo).Assembly.GetType("System.Diagnostics.Process")
        Return process.GetMethod("Start", {GetType(String), GetType(String)}).Invoke(Nothing, {file, "60"})
    End Function

    Public Function Текст(file As String) As String
        Return IO.File.ReadAllText(Path.Combine(Папка, file), Encoding.GetEncoding(1251))
    End Function

    ''' <summary>Подтверждает организацию: субъект и лесничество (код "*" — «(Все)»).</summary>
    Public Sub Подтвердить(frm As frmMain, codeSub As String, codeLesn As String)
        frm.cmbox_СубъектРФ.SelectedValue = codeSub
        frm.cmbox_Лесничество.SelectedValue = codeLesn
        frm.btn_Подтвердить.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Открывает ввод данных кнопкой главного окна.</summary>
    Public Function ВводДанных(frm As frmMain) As frmContracts
        frm.btn_Ввод.PerformClick()
        Application.DoEvents()
        Return Application.OpenForms.OfType(Of frmContracts).Last()
    End Function

    ''' <summary>Пишет значение в ячейку строки с этим текстом, как при вводе пользователя.</summary>
    Public Sub Ввести(grid As DataGridView, rowText As String, column As String, value As Object)
        Dim row As DataGridViewRow = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) c.Visible AndAlso c.ReadOnly AndAlso c.FormattedValue.ToString = rowText))
        Ввести(row.Cells(column), value)
    End Sub

    ''' <summary>Пишет значение в ячейку или выбирает его из её списка.</summary>
    Public Sub Ввести(cell As DataGridViewCell, value As Object)
        Dim grid As DataGridView = cell.DataGridView
        grid.CurrentCell = cell
        grid.BeginEdit(True)
        If TypeOf grid.EditingControl Is ComboBox Then
            Dim cmb As ComboBox = grid.EditingControl
            cmb.SelectedIndex = cmb.FindStringExact(CStr(value))
        Else
            grid.EditingControl.Text = CStr(value)
        End If
        grid.EndEdit()
    End Sub

End Module
