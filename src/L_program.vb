''' <summary>
''' SQL, который режим создания баз (m_СоздатьБДПоНомеруГЛР) выполняет на каждой копии шаблона.
''' </summary>
Module L_program

    ''' <summary>
    ''' Строка Версия копии: версия и код базы формы номерГЛР из словарей программы.
    ''' </summary>
    Public ReadOnly Property mySQL As String
        Get
            Return String.Format("UPDATE Версия SET Версия='{0}', КодБазы='{1}'", dict_Version(номерГЛР), dict_CodesBD(номерГЛР))
        End Get
    End Property

End Module
