Imports ADODB
Imports Ralvetia.Klassen.smErrorHelper
Imports System.Data

Public Class frmMain
    Inherits Ralvetia.GuiLayer.BaseForm

    ''' <summary>
    ''' Shared program-info object that receives both ADO connections: acoUserDB to the fixed user
    ''' catalog and acoDB to the catalog named in the Mandanten table. bInitMandantentabelle
    ''' replaces and reopens both on every call, then hands this object to the base form through
    ''' mcProgramminfo.
    ''' </summary>
    Private moProgramminfo As New Ralvetia.BLayer.Gehrprogramme.Programminfo2

    ''' <summary>
    ''' ANSI Win32 INI reader. The caller must pass a preallocated string as lpReturnedString,
    ''' because the API writes the value into that buffer. It returns the number of characters
    ''' copied, excluding the terminating null, and 0 when the key is absent and the default is
    ''' empty.
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

#Region "Form-Ereignisse"

    ''' <summary>
    ''' The connections must be built first, because the version query and the TypeOf test below
    ''' both depend on what bInitMandantentabelle sets up. The method returns True only when the
    ''' base form initialisation ran, and every path, including the exception path, puts the cursor
    ''' back to default.
    ''' </summary>
    Public Function bInit() As Boolean
        Dim oParentinfo As New Ralvetia.Klassen.Parentinfo()

        Try
            bInit = False
            Me.KeyPreview = False

            Me.Cursor = Cursors.WaitCursor

            bInitMandantentabelle()

            bSQLVersionErmitteln()

            ' This branch runs only when mcProgramminfo holds a Ralvetia.Klassen.Programminfo.
            ' That value is assigned inside bInitMandantentabelle, so if that method stops before
            ' the assignment, base initialisation is skipped and bInit returns False.
            If TypeOf mcProgramminfo Is Ralvetia.Klassen.Programminfo Then
                oParentinfo.bLadeFenstereinstellungenUser = False
                oParentinfo.bDoNotCheckGeaendert = True
                oParentinfo.objParent = Me
                bInitBase(mcProgramminfo, oParentinfo)
                bFormInit_Main(Me, False, True)
                bSaveNotDevExpressProperties = True
                bCheckKeydown = True
                bGeaendert = False
                Me.Cursor = Cursors.Default
                bInit = True
            Else
                Me.Cursor = Cursors.Default
                Exit Function
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(Me.Name & ".bInit: " & ex.Message)
            bInit = False
        End Try
    End Function

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' The Boolean result is ignored, because failures are already reported inside bInit
            ' and the methods it calls.
            bInit()

        Catch ex As Exception
            vShowWinformErrorMessage(ex, moProgramminfo, , , Me.Name & ".tsbLoeschen_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Lese die Verbindungseinstellungen für SQL Server aus Datei Ralvetia_Dispo_SP.ini aus
    ''' </summary>
    ''' <remarks></remarks>
    Public Function bInitMandantentabelle(Optional ByVal szServernameManuell As String = "") As Boolean

        ' Builds two connections in sequence: first to the fixed user catalog, using settings from
        ' the INI file beside the executable, then to the catalog listed in the first Mandanten
        ' row. A missing INI file or an empty setting ends the whole process with End rather than
        ' returning False; only exceptions lead to a False result.
        Try
            bInitMandantentabelle = False
            Me.KeyPreview = False

            ''Lese die Verbindungseinstellungen für SQL Server aus Datei Ralvetia_Dispo_SP.ini aus

            Dim szDateiname As String

            Dim szGDSPDBName As String
            Dim szPfad As String
            Dim szServerName As String
            Dim szServerPW As String
            Dim szServerUser As String
            Dim bFehler As Boolean

            szGDSPDBName = "Ralvetia_Dispo_Sp_User"

            szPfad = Application.StartupPath
            szDateiname = "Ralvetia_Dispo_Sp"
            If Ralvetia.Klassen.smFileHelper.bExistFile(szPfad & "\" & szDateiname & ".ini") = False Then
                MsgBox("Datei 'Ralvetia_Dispo_SP.ini' nicht gefunden! Vorgang wird abgebrochen.")
                End
            End If

            'Server-Parameter aus ini-Datei auslesen 
            szServerPW = ""
            ' The password is stored encoded in the INI file and is decoded by
            ' szKennwortEntschluesselt before use.
            szServerPW = szGetPrivateProfileString(szPfad & "\" & szDateiname & ".ini", "Datenbanken", "ServerPW")
            szServerPW = szKennwortEntschluesselt(szServerPW)

            szServerUser = ""
            szServerUser = szGetPrivateProfileString(szPfad & "\" & szDateiname & ".ini", "Datenbanken", "Serveruser")

            szServerName = ""
            szServerName = szGetPrivateProfileString(szPfad & "\" & szDateiname & ".ini", "Datenbanken", "Servername")

            bFehler = False
            ' szGetPrivateProfileString returns Nothing when the key is missing, so both Nothing
            ' and an empty string count as a missing setting.
            If szServerPW Is Nothing Or szServerPW = "" Then bFehler = True
            If szServerUser Is Nothing Or szServerUser = "" Then bFehler = True
            If szServerName Is Nothing Or szServerName = "" Then bFehler = True

            If bFehler = True Then
                MsgBox("Die Einstellungen in der Datei 'Ralvetia_Dispo_SP.ini' sind nicht korrekt! Vorgang wird abgebrochen.")
                End
            End If

            'Ebene 1: Verbindung zu Ralvetia_Dispo_SP-Mandantendatenbank in SQL Server bereit stellen. 
            'Verbindung offen halten, um Mandantendatei zu lesen!

            If szServernameManuell <> "" Then szServerName = szServernameManuell

            'Zugangsdatei für Klasse Ucommand statt DSN: 
            If Not moProgramminfo.acoUserDB Is Nothing AndAlso moProgramminfo.acoUserDB.State <> 0 Then moProgramminfo.acoUserDB.Close()
            ' A manual server name from btnVersionPruefen replaces only this connection's data
            ' source. The second connection still takes its server from the Mandanten table.
            moProgramminfo.acoUserDB = New ADODB.Connection
            moProgramminfo.acoUserDB.ConnectionString = "Provider=SQLOLEDB;Password=" & szServerPW & ";" + "Persist Security Info=True;" + "User ID=" & szServerUser & ";" + "Initial Catalog= " & szGDSPDBName & ";" + "Data Source=" & szServerName
            moProgramminfo.acoUserDB.Open()


            ' Programmdatei initialisieren 
            moProgramminfo.bInit()

            mcProgramminfo = moProgramminfo
            'Verbindung zu Mandantendatenbank aktivieren: 

            Dim szDBName As String
            Dim szAblageServer As String

            Dim dtTableMandanten As DataTable
            Dim oDataRow As DataRow

            szDBName = ""
            szAblageServer = ""

            dtTableMandanten = moProgramminfo.oDbMain.oRalvetiaDispoSpUser.oTabMandanten.dtLoad()

            ' Only the first row is read. If the table is empty, both names stay empty, and the
            ' second connection string gets an empty Initial Catalog and Data Source.
            For Each oDataRow In dtTableMandanten.Rows
                szAblageServer = Ralvetia.Klassen.smDataRow.oValue(oDataRow, "ServerName")
                szDBName = Ralvetia.Klassen.smDataRow.oValue(oDataRow, "Katalogname")
                Exit For
            Next oDataRow

            Dim szMandantDBConnect As String

            ' Reuses the user and password of the first connection; only the catalog and server
            ' differ.
            szMandantDBConnect = "Provider=SQLOLEDB;Password=" & szServerPW & ";" + "Persist Security Info=True;" + "User ID=" & szServerUser & ";" + "Initial Catalog=" & szDBName & ";" + "Data Source=" & szAblageServer

            'Parameter-Connection initialisieren       
            If Not moProgramminfo.acoDB Is Nothing AndAlso moProgramminfo.acoDB.State <> 0 Then moProgramminfo.acoDB.Close()
            ' Any previous connection that was still open is closed just before this, so repeated
            ' calls from btnVersionPruefen do not leave earlier connections open.
            moProgramminfo.acoDB = New ADODB.Connection
            moProgramminfo.acoDB.ConnectionString = szMandantDBConnect
            moProgramminfo.acoDB.Open()

            ' Shows the server actually used for the user catalog: the manual name when one was
            ' passed, otherwise the INI value.
            txtServername.Text = szServerName

            bInitMandantentabelle = True

        Catch ex As Exception
            vShowWinformErrorMessage(ex, moProgramminfo, , , Me.Name & ".bInitMandantentabelle")
            bInitMandantentabelle = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the text up to the length the API reports. When the API reports 0 characters
    ''' (missing key, empty value or missing file), the result is Nothing. Exceptions are only
    ''' reported, which also leaves the result Nothing.
    ''' </summary>
    Public Function szGetPrivateProfileString(ByVal szInidateiname As String, ByVal szSection As String, ByVal szKey As String) As String

        Dim strBuffer As String
        Dim lngRetCode As Integer
        Dim szUnfilledDefault As String
        Try

            ' The buffer holds 1000 characters, so the API cuts longer values short.
            strBuffer = New String(" ", 1000)

            lngRetCode = Len(strBuffer)
            szUnfilledDefault = ""
            lngRetCode = GetPrivateProfileString(szSection, szKey, szUnfilledDefault, strBuffer, Len(strBuffer), szInidateiname)
            If lngRetCode > 0 Then
                szGetPrivateProfileString = Microsoft.VisualBasic.Left$(strBuffer, lngRetCode)
            End If

        Catch ex As Exception
            vShowWinformErrorMessage(ex, moProgramminfo, , , Me.Name & ".szGetPrivateProfileString")
        End Try
    End Function

    ''' <summary>
    ''' The stored form is numbers joined by "-". Each number is XORed with one of eight constants,
    ''' chosen by its position modulo 8, and the result becomes a character code; the ninth token
    ''' reuses the first constant. A non-numeric token raises an error, which is reported, and the
    ''' characters decoded up to that point are returned.
    ''' </summary>
    Function szKennwortEntschluesselt(ByVal szKennwortVerschluesselt As String) As String
        ' Das übergebene Kennwort wird entschlüsselt
        ' und als Funktionsergebnis zurückgegeben

        Dim aszBuf() As String
        Dim lngBuf As Int32
        Dim szZeichen As String

        Dim i As Integer
        Try
            szZeichen = ""
            szKennwortEntschluesselt = ""

            ' Kennwort leer:
            If Len(szKennwortVerschluesselt) = 0 Then
                Exit Function
            End If

            aszBuf = Split(szKennwortVerschluesselt, "-")

            For i = 0 To UBound(aszBuf)
                ' Jede 8-er gruppe wird entsprechend verschlüsselt
                Select Case i Mod 8
                    Case 0
                        szZeichen = Chr(aszBuf(i) Xor 71)
                    Case 1
                        szZeichen = Chr(aszBuf(i) Xor 101)
                    Case 2
                        szZeichen = Chr(aszBuf(i) Xor 104)
                    Case 3
                        szZeichen = Chr(aszBuf(i) Xor 114)
                    Case 4
                        szZeichen = Chr(aszBuf(i) Xor 71)
                    Case 5
                        szZeichen = Chr(aszBuf(i) Xor 109)
                    Case 6
                        szZeichen = Chr(aszBuf(i) Xor 98)
                    Case 7
                        szZeichen = Chr(aszBuf(i) Xor 72)
                    Case Else
                End Select
                ' i Mod 8 is always 0 to 7, so Case Else never runs and every token adds exactly
                ' one character.
                szKennwortEntschluesselt = szKennwortEntschluesselt & szZeichen
            Next

        Catch ex As Exception
            vShowWinformErrorMessage(ex, moProgramminfo, , , Me.Name & ".szKennwortEntschluesselt")
        End Try
    End Function

    Private Sub btnSchliessen_Click(sender As Object, e As EventArgs) Handles btnSchliessen.Click
        vProgrammBeenden()
    End Sub

    Private Sub vProgrammBeenden()
        Try
            Me.Close()

        Catch ex As Exception
            vShowWinformErrorMessage(ex, moProgramminfo, , , Me.Name & ".vProgrammBeenden")
        End Try
    End Sub

    ''' <summary>
    ''' Both labels are hidden first, so a repeated check leaves only the new result visible.
    ''' </summary>
    Private Function bSQLVersionErmitteln()
        Try
            Dim oBLLibrary As New BLayer.Library(moProgramminfo)
            Dim oMLLibrary As MLayer.Library
            oMLLibrary = oBLLibrary.oSQLServerVersionInfo
            Dim szProdukt As String
            Dim szVersion As String
            szProdukt = oMLLibrary.szSQLServerVersionMitJahr & " " & oMLLibrary.szSQLServerEdition
            szVersion = oMLLibrary.szSQLServerProductVersion
            lblVersionNotOk.Visible = False
            lblVersionOK.Visible = False
            txtProdukt.Text = szProdukt
            txtVersion.Text = szVersion
            ' Takes the numeric value of the first three characters. "10.50.1600" gives "10." and
            ' so 10, below 11, which shows the not-ok label. "11.0.2100" gives 11 and shows the ok
            ' label. "9.00.5000" gives "9.0" and so 9.
            If Val(Mid$(oMLLibrary.szSQLServerProductVersion, 1, 3)) < 11 Then
                lblVersionNotOk.Visible = True
            Else
                lblVersionOK.Visible = True

            End If

        Catch ex As Exception
            vShowWinformErrorMessage(ex, moProgramminfo, , , Me.Name & ".bSQLVersionErmitteln")
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds both connections against the server typed in the box, then repeats the version
    ''' check; an empty box does nothing. Exceptions only restore the cursor, because
    ''' bInitMandantentabelle reports its own errors.
    ''' </summary>
    Private Sub btnVersionPruefen_Click(sender As Object, e As EventArgs) Handles btnVersionPruefen.Click
        Try

            If txtServername.Text <> "" Then
                Me.Cursor = Cursors.WaitCursor

                bInitMandantentabelle(txtServername.Text)

                bSQLVersionErmitteln()
                Me.Cursor = Cursors.Default
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Counting adds to the value the caller passed in lngAnzahl rather than starting from zero. A
    ''' closed recordset or any exception gives False.
    ''' </summary>
    Public Function ADORecordcount(ByVal arsEin As Recordset, Optional ByVal bTotal As Boolean = False, Optional ByRef lngAnzahl As Integer = 0) As Boolean
        'Übermittelt Recordset-Einträge und gibt TRUE zurück, wenn Einträge
        'gefunden wurden. Im Parameter 'lngAnzahl' wird die Anzahl zurückgegeben.
        Try
            ADORecordcount = False
            If arsEin.State = 0 Then Exit Function
            If arsEin.BOF And arsEin.EOF Then
                ADORecordcount = False
            Else
                ' adOpenForwardOnly is 0, so every other cursor type takes the MoveLast path, and
                ' forward-only recordsets fall through to the ElseIf loop.
                If bTotal And arsEin.CursorType Then
                    arsEin.MoveLast()
                    ' RecordCount is -1 when the provider cannot report it, so the rows are
                    ' counted by walking them instead.
                    If arsEin.RecordCount = -1 Then
                        ' kein MoveLast möglich
                        arsEin.MoveFirst()
                        While Not (arsEin.EOF)
                            lngAnzahl += 1
                            arsEin.MoveNext()
                        End While
                        ' After a full walk the cursor sits at EOF. Requery re-executes the query
                        ' so the caller gets the recordset back at its first row.
                        arsEin.Requery()
                    Else
                        lngAnzahl = arsEin.RecordCount
                    End If
                    arsEin.MoveFirst()
                ElseIf bTotal Then
                    While Not (arsEin.EOF)
                        lngAnzahl += 1
                        arsEin.MoveNext()
                    End While
                    arsEin.Requery()
                End If
                ADORecordcount = True
            End If
        Catch ex As Exception
            ADORecordcount = False
        End Try
    End Function

    ''' <summary>
    ''' A null or empty value becomes "0" for numeric use (or szRetWennNull when it is given) and
    ''' szRetWennNull for text. Other values pass through, with apostrophes optionally doubled, so
    ''' "it's" becomes "it''s". Character values are then cut to the field's defined size.
    ''' </summary>
    Public Function Kill_Null(ByVal strEin As Object, Optional ByVal bZahl As Boolean = True, Optional ByVal fldBuf As Field = Nothing, Optional ByVal szRetWennNull As String = "", Optional ByVal bFuerSqlAbfrage As Boolean = False) As Object

        ' zeichenfolge auf 0 bzw. "" stellen, wenn NULL - für ADO!
        ' direkte Übernahme von DB-Inhalt in Textbox (Visual Basic)

        On Error Resume Next
        ' Because of On Error Resume Next, an error in the steps below does not leave the
        ' function; execution resumes at the following statement.
        If IsDBNull(strEin) Or strEin.ToString = "" Then
            If bZahl Then
                ' Example: DBNull with bZahl True and no szRetWennNull returns "0"; with
                ' szRetWennNull set to "-" it returns "-".
                If szRetWennNull = "" Then
                    Kill_Null = "0"
                Else
                    Kill_Null = szRetWennNull
                End If
            Else
                Kill_Null = szRetWennNull
            End If
        Else
            Kill_Null = strEin
            If bFuerSqlAbfrage Then
                'TEXT MIT 'h'ochkommas
                '   e's'cape..... aus: it's
                ' Ist notwendig fuer den USERNAME, welcher als Teil des 
                ' Passwortes zusammengestzt wird. Wenn Apostroph vorhanden
                ' ist, dann wird er durch einen doppelten Apostroph ersetzt.
                Kill_Null = Replace(Kill_Null, "'", "''")
            End If
        End If

        ' Without a field, no length limit is applied.
        If fldBuf Is Nothing Then Exit Function

        'Soll die Stringlänge berücksichtigt werden?
        Select Case fldBuf.Type
            ' Long text types are left uncut.
            Case DataTypeEnum.adLongVarChar, DataTypeEnum.adLongVarWChar
            Case DataTypeEnum.adChar, DataTypeEnum.adWChar, DataTypeEnum.adVarChar, DataTypeEnum.adVarWChar
                ' Truncation runs after apostrophe doubling, so the doubled characters count
                ' toward the limit. For example, with a defined size of 3, "a'b" is escaped to
                ' "a''b" and then becomes "a''".
                Kill_Null = Microsoft.VisualBasic.Left(Kill_Null, fldBuf.DefinedSize)
            Case Else
        End Select

    End Function

#End Region

End Class
