Imports ADODB
Imports Ralvetia.Programme.NorroTec

''' <summary>
''' Checks frmMain.ADORecordcount and frmMain.Kill_Null on real query results from the user
''' database.
''' </summary>
Public Class AdoHilfenTests

    ''' <summary>
    ''' Points at the Ralvetia_Dispo_Sp_User catalog on localhost. The Connection stub reads Data
    ''' Source, Initial Catalog, User ID and Password from this string.
    ''' </summary>
    Private Const mszVerbindung As String = "Provider=SQLOLEDB;Password=Dispo_Sp2026;User ID=ralvetia;Initial Catalog=Ralvetia_Dispo_Sp_User;Data Source=localhost"
    ''' <summary>
    ''' VALUES yields three rows in one column x, so the counts below expect 3.
    ''' </summary>
    Private Const mszDreiZeilen As String = "SELECT * FROM (VALUES (1), (2), (3)) AS t(x)"

    ''' <summary>
    ''' Opens a new connection on every call and leaves it open for the rest of the test.
    ''' </summary>
    Private Shared Function arsOeffnen(ByVal szSql As String, ByVal lngCursor As CursorTypeEnum) As Recordset
        Dim acoVerbindung As New Connection With {.ConnectionString = mszVerbindung}
        Dim arsErgebnis As New Recordset
        acoVerbindung.Open()
        arsErgebnis.Open(szSql, acoVerbindung, lngCursor, LockTypeEnum.adLockReadOnly)
        Return arsErgebnis
    End Function

    <Fact>
    Public Sub ADORecordcount_StatischVorwaertsLeerGeschlossen()
        Dim lngAnzahl As Integer
        Using oForm As New frmMain
            Assert.True(oForm.ADORecordcount(arsOeffnen(mszDreiZeilen, CursorTypeEnum.adOpenStatic), True, lngAnzahl))
            Assert.Equal(3, lngAnzahl)

            lngAnzahl = 0
            ' The Recordset stub reports RecordCount -1 for forward-only cursors, yet the test
            ' still expects the count 3 here.
            Assert.True(oForm.ADORecordcount(arsOeffnen(mszDreiZeilen, CursorTypeEnum.adOpenForwardOnly), True, lngAnzahl))
            Assert.Equal(3, lngAnzahl)

            lngAnzahl = 0
            ' An empty result is expected to give False and leave the count at 0.
            Assert.False(oForm.ADORecordcount(arsOeffnen("SELECT 1 WHERE 1 = 0", CursorTypeEnum.adOpenStatic), True, lngAnzahl))
            Assert.Equal(0, lngAnzahl)

            ' A Recordset that was never opened has State 0 and is expected to give False.
            Assert.False(oForm.ADORecordcount(New Recordset, True, lngAnzahl))
        End Using
    End Sub

    <Fact>
    Public Sub Kill_Null_NullHochkommaUndFeldlaenge()
        Dim arsMandanten As Recordset = arsOeffnen("SELECT ServerName, CAST(Katalogname AS text) AS Katalogtext FROM Mandanten", CursorTypeEnum.adOpenStatic)
        Dim szLang As New String("x"c, 200)
        Using oForm As New frmMain
            ' DBNull gives "0" by default, and the fourth argument replaces that value.
            Assert.Equal("0", oForm.Kill_Null(DBNull.Value))
            Assert.Equal("leer", oForm.Kill_Null(DBNull.Value, False, , "leer"))
            Assert.Equal("it''s", oForm.Kill_Null("it's", False, , , True))
            ' Fields finds ServerName regardless of case. The 200 characters are expected to be
            ' cut to 128 for this varchar column, but to stay whole for the text column below.
            Assert.Equal(128, oForm.Kill_Null(szLang, False, arsMandanten.Fields("servername")).Length)
            Assert.Equal(200, oForm.Kill_Null(szLang, False, arsMandanten.Fields("Katalogtext")).Length)
        End Using
    End Sub

End Class
