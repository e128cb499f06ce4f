Namespace Global.Ralvetia.BLayer.Gehrprogramme

    ''' <summary>
    ''' Programminformationen mit den Verbindungen zur Benutzer- und zur Mandantendatenbank
    ''' </summary>
    Public Class Programminfo2
        Inherits Ralvetia.Klassen.Programminfo

        ''' <summary>
        ''' Connection to the user database. TabMandanten.dtLoad reads it when it is called, so it
        ''' must be set before dtLoad runs.
        ''' </summary>
        Public acoUserDB As ADODB.Connection
        ''' <summary>
        ''' Connection to the client database. BLayer.Library queries it each time
        ''' oSQLServerVersionInfo is read.
        ''' </summary>
        Public acoDB As ADODB.Connection
        Public oDbMain As DbMain

        ''' <summary>
        ''' Builds the chain DbMain, then DbRalvetiaDispoSpUser, then TabMandanten, and every link
        ''' holds this same object. A connection assigned later is therefore still seen, because
        ''' dtLoad reads the field at call time. The result is always True.
        ''' </summary>
        Public Function bInit() As Boolean
            oDbMain = New DbMain(Me)
            Return True
        End Function
    End Class

    ''' <summary>
    ''' Datenbanken des Programms
    ''' </summary>
    Public Class DbMain
        Public oRalvetiaDispoSpUser As DbRalvetiaDispoSpUser

        Public Sub New(ByVal oProgramminfo As Programminfo2)
            oRalvetiaDispoSpUser = New DbRalvetiaDispoSpUser(oProgramminfo)
        End Sub
    End Class

    ''' <summary>
    ''' Benutzerdatenbank Ralvetia_Dispo_Sp_User
    ''' </summary>
    Public Class DbRalvetiaDispoSpUser
        Public oTabMandanten As TabMandanten

        Public Sub New(ByVal oProgramminfo As Programminfo2)
            oTabMandanten = New TabMandanten(oProgramminfo)
        End Sub
    End Class

    ''' <summary>
    ''' Tabelle Mandanten der Benutzerdatenbank
    ''' </summary>
    Public Class TabMandanten
        Private moProgramminfo As Programminfo2

        Public Sub New(ByVal oProgramminfo As Programminfo2)
            moProgramminfo = oProgramminfo
        End Sub

        ''' <summary>
        ''' Copies every row of Mandanten into a new DataTable in field order. Columns.Add with only
        ''' a name creates String columns. An empty table still gets all its columns but no rows.
        ''' </summary>
        Public Function dtLoad() As DataTable
            Dim arsMandanten As New ADODB.Recordset
            Dim dtMandanten As New DataTable
            Dim oDataRow As DataRow
            Dim i As Integer

            ' A forward-only, read-only cursor is enough here, since each row is read once, in
            ' order.
            arsMandanten.Open("SELECT * FROM Mandanten", moProgramminfo.acoUserDB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            For i = 0 To arsMandanten.Fields.Count - 1
                dtMandanten.Columns.Add(arsMandanten.Fields(i).Name)
            Next
            While Not arsMandanten.EOF
                oDataRow = dtMandanten.NewRow()
                For i = 0 To arsMandanten.Fields.Count - 1
                    ' NULL arrives as DBNull and is stored as DBNull. smDataRow.oValue later turns
                    ' that into Nothing.
                    oDataRow(i) = arsMandanten.Fields(i).Value
                Next
                dtMandanten.Rows.Add(oDataRow)
                arsMandanten.MoveNext()
            End While
            Return dtMandanten
        End Function
    End Class

End Namespace
