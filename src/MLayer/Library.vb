Namespace MLayer

    ''' <summary>
    ''' Versionsangaben des Microsoft SQL Servers
    ''' </summary>
    Public Class Library
        Public szSQLServerVersionMitJahr As String
        Public szSQLServerEdition As String
        Public szSQLServerProductVersion As String
    End Class

End Namespace
