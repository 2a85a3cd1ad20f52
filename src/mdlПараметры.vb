Imports System.Configuration

''' <summary>
''' Общие параметры программы: номер формы и вариант (из настроек App.config), словари форм,
''' пути и переменные, которые читают frmMain и mdlOption.
''' </summary>
Module mdlПараметры

#Region "Настройки"
    ''' <summary>
    ''' A missing setting means no variant, which is the empty string.
    ''' </summary>
    Public ООПТ_МО_Или_Нет As String = If(ConfigurationManager.AppSettings("ООПТ_МО_Или_Нет"), "")
    ''' <summary>
    ''' Without a НомерГЛР setting, the program works as form 9.
    ''' </summary>
    Public номерГЛР_безООПТ As String = If(ConfigurationManager.AppSettings("НомерГЛР"), "9")
    ''' <summary>
    ''' Example: "15" with variant "МО" gives "15_МО", while "9" with no variant stays "9". The
    ''' variant dictionaries below use these suffixed keys.
    ''' </summary>
    Public номерГЛР As String = номерГЛР_безООПТ & IIf(ООПТ_МО_Или_Нет = "", "", "_" & ООПТ_МО_Или_Нет)
    ''' <summary>
    ''' An underscore is inserted only when there is a variant, so file names have no stray
    ''' separator.
    ''' </summary>
    Public дефис_ООПТ As String = IIf(ООПТ_МО_Или_Нет = "", "", "_")
    ''' <summary>
    ''' A missing setting reads as False.
    ''' </summary>
    Public СоздаемНовуюВерсию As Boolean = CBool(If(ConfigurationManager.AppSettings("СоздаемНовуюВерсию"), "False"))
#End Region

#Region "Словари форм"
    ''' <summary>
    ''' Titles are keyed by the form number without the variant suffix. L_Форма_ГЛР reads them
    ''' through dict_Заголовок.
    ''' </summary>
    Public dict_Заголовок_Base As New Dictionary(Of String, String) From {
        {"4", "Сведения о лесничествах и их границах"},
        {"8", "Расчётная лесосека и её использование"},
        {"9", "Использование лесов"},
        {"14", "Объекты лесного семеноводства"},
        {"15", "Охрана, защита и воспроизводство лесов"},
        {"16", "Мероприятия по охране, защите и воспроизводству лесов"},
        {"17", "Лесные дороги"}}
    Public dict_Заголовок_ООПТ As New Dictionary(Of String, String) From {
        {"9", "Использование лесов на особо охраняемых природных территориях"},
        {"15", "Охрана, защита и воспроизводство лесов на особо охраняемых природных территориях"},
        {"16", "Мероприятия по охране, защите и воспроизводству лесов на особо охраняемых природных территориях"}}
    Public dict_Заголовок_МО As New Dictionary(Of String, String) From {
        {"9", "Использование лесов, расположенных на землях муниципальных образований"},
        {"15", "Охрана, защита и воспроизводство лесов, расположенных на землях муниципальных образований"},
        {"16", "Мероприятия по охране, защите и воспроизводству лесов, расположенных на землях муниципальных образований"}}
    Public dict_Заголовок_ГЛ As New Dictionary(Of String, String) From {
        {"9", "Использование городских лесов"},
        {"15", "Охрана, защита и воспроизводство городских лесов"},
        {"16", "Мероприятия по охране, защите и воспроизводству городских лесов"}}
    ''' <summary>
    ''' Starts as the base titles. The variant title dictionaries are not selected here.
    ''' </summary>
    Public dict_Заголовок As Dictionary(Of String, String) = dict_Заголовок_Base

    Public dict_CodesBD_Base As New Dictionary(Of String, String) From {
        {"4", "04"}, {"8", "08"}, {"9", "09"}, {"14", "14"}, {"15", "15"}, {"16", "16"}, {"17", "17"}}
    Public dict_CodesBD_ООПТ As New Dictionary(Of String, String) From {
        {"9_ООПТ", "09О"}, {"15_ООПТ", "15О"}, {"16_ООПТ", "16О"}}
    Public dict_CodesBD_МО As New Dictionary(Of String, String) From {
        {"9_МО", "09М"}, {"15_МО", "15М"}, {"16_МО", "16М"}}
    Public dict_CodesBD_ГЛ As New Dictionary(Of String, String) From {
        {"9_ГЛ", "09Г"}, {"15_ГЛ", "15Г"}, {"16_ГЛ", "16Г"}}
    ''' <summary>
    ''' Module fields are initialised in declaration order, so the variant is already known here.
    ''' The choice falls back to the base codes when the variant is not ООПТ, МО or ГЛ. Example:
    ''' "15_МО" maps to "15М".
    ''' </summary>
    Public dict_CodesBD As Dictionary(Of String, String) = IIf(ООПТ_МО_Или_Нет = "ООПТ", dict_CodesBD_ООПТ,
        IIf(ООПТ_МО_Или_Нет = "МО", dict_CodesBD_МО, IIf(ООПТ_МО_Или_Нет = "ГЛ", dict_CodesBD_ГЛ, dict_CodesBD_Base)))

    Public dict_Version_Base As New Dictionary(Of String, String) From {
        {"4", "3.0"}, {"8", "3.0"}, {"9", "3.0"}, {"14", "3.0"}, {"15", "3.0"}, {"16", "3.0"}, {"17", "3.0"}}
    Public dict_Version_ООПТ As New Dictionary(Of String, String) From {
        {"9_ООПТ", "3.0"}, {"15_ООПТ", "3.0"}, {"16_ООПТ", "3.0"}}
    Public dict_Version_МО As New Dictionary(Of String, String) From {
        {"9_МО", "3.0"}, {"15_МО", "3.0"}, {"16_МО", "3.0"}}
    Public dict_Version_ГЛ As New Dictionary(Of String, String) From {
        {"9_ГЛ", "3.0"}, {"15_ГЛ", "3.0"}, {"16_ГЛ", "3.0"}}
    ''' <summary>
    ''' Selected in the same way as dict_CodesBD, with keys in the same suffixed form as номерГЛР.
    ''' </summary>
    Public dict_Version As Dictionary(Of String, String) = IIf(ООПТ_МО_Или_Нет = "ООПТ", dict_Version_ООПТ,
        IIf(ООПТ_МО_Или_Нет = "МО", dict_Version_МО, IIf(ООПТ_МО_Или_Нет = "ГЛ", dict_Version_ГЛ, dict_Version_Base)))
#End Region

#Region "Надписи"
    Public appVersion As String = ""
    Public appProject As String = ""
    Public appInfoTech As String = ""
    Public strПриказ As String = "Приказ об утверждении форм и порядка ведения государственного лесного реестра"
    Public strНазваниеПр As String = "Приложение " & номерГЛР_безООПТ & "-ГЛР"
    Public strПояснениеКЗаголовку As String = "для формирования сведений по форме " & номерГЛР_безООПТ & "-ГЛР"
#End Region

#Region "База данных и папки"
    ' The configured form's database, as m_НастройкаГлобальныхПеременных names it, so that the
    ' totals it recalculates first run on that database.
    Public strBD As String = String.Format("{0}\БД_{1}_ГЛР{2}{3}_{4}.mdb", Application.StartupPath, номерГЛР_безООПТ,
                                           дефис_ООПТ, ООПТ_МО_Или_Нет, dict_Version(номерГЛР))
    ''' <summary>
    ''' The {0} placeholder takes the database path; each connection is opened with
    ''' String.Format(strConnBD, strBD).
    ''' </summary>
    Public strConnBD As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};"
    ''' <summary>
    ''' Both codes are bound as query parameters in frmContracts. КодЛесничества "*" selects every
    ''' forestry of the subject.
    ''' </summary>
    Public КодСубъекта As String = ""
    Public КодЛесничества As String = ""
    Public accVersionCur As String = ""
    Public accCodeBase As String = ""
    Public listTables As New List(Of String) From {"Вход", "ПериодОтчета"}
    ''' <summary>
    ''' A shared DataSet. frmContracts reads its dictionary tables for section lists and drop-downs,
    ''' and replaces its "Данные" table on every reload.
    ''' </summary>
    Public ds As New DataSet
    Public fileErrors As String = Application.StartupPath & "\ПротоколОшибок.txt"
    Public fileProtocol As String = Application.StartupPath & "\ПротоколЗагрузки.txt"
    ''' <summary>
    ''' L_Форма_ГЛР writes reports into Выходные_документы under the startup folder.
    ''' </summary>
    Public nameFolders As String() = {"АрхивыДляПересылки", "Загрузка", "Выходные_документы"}
#End Region

End Module

''' <summary>
''' Ошибка программы с сообщением для пользователя.
''' </summary>
Public Class MyException
    Inherits Exception

    ''' <summary>
    ''' The message is passed unchanged to Exception.
    ''' </summary>
    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class
