Imports System.IO
Imports Ralvetia.Programme.NorroTec

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Tests run one at a time, because one test restarts the shared database server and tests running
''' in parallel would see the wrong version.
''' </summary>
Public Class frmMainTests

    ''' <summary>
    ''' The recursive search also finds controls inside tab pages. A missing name throws an
    ''' IndexOutOfRangeException, because the code indexes an empty array.
    ''' </summary>
    Private Shared Function oSteuerelement(ByVal oForm As Form, ByVal szName As String) As Control
        Return oForm.Controls.Find(szName, True)(0)
    End Function

    ' Startet den SQL Server-Stand-in mit der angegebenen Version neu
    Private Shared Sub vStandInStarten(ByVal szVersion As String)
        ' Walks five folders up from the test output directory, so this path depends on the build
        ' output layout.
        Dim szSkript As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/sqlserver/start.sh"))
        ' WaitForExit blocks until the script ends, so the next click already sees the restarted
        ' server.
        Process.Start("bash", szSkript & " " & szVersion).WaitForExit()
    End Sub

    <Fact>
    Public Sub Schliessen_BeendetDasFenster()
        ' There is no Using block here, because clicking btnSchliessen is expected to dispose the
        ' form itself.
        Dim oForm As New frmMain
        oForm.Show()
        Assert.Equal("Ralvetia Microsoft SQL Server Tools", oForm.Text)
        Assert.NotNull(oForm.Icon)
        Assert.Equal("Microsoft SQL Server Eigenschaften", oSteuerelement(oForm, "TabPage1").Text)

        CType(oSteuerelement(oForm, "btnSchliessen"), Button).PerformClick()
        Assert.True(oForm.IsDisposed)
    End Sub

    <Fact>
    Public Sub bInitMandantentabelle_ZeigtDenServernamen()
        Using oForm As New frmMain
            Assert.True(oForm.bInitMandantentabelle())
            Assert.Equal("localhost", oSteuerelement(oForm, "txtServername").Text)

            ' Die Mandantendatenbank liegt auf dem Server aus Mandanten.ServerName, nicht auf dem eingegebenen
            Assert.True(oForm.bInitMandantentabelle("127.0.0.1"))
            ' Reads the private field moProgramminfo by reflection, so renaming that field breaks
            ' this test.
            Dim oProgramminfo As Ralvetia.BLayer.Gehrprogramme.Programminfo2 = GetType(frmMain).GetField("moProgramminfo", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oForm)
            Assert.Contains("Data Source=localhost", oProgramminfo.acoDB.ConnectionString)
        End Using
    End Sub

    <Fact>
    Public Sub Eigenschaften_ZeigenProduktVersionUndHinweis_AuchNachNeuErmitteln()
        Using oForm As New frmMain
            ' Show runs the form's load, which fills the text boxes checked below.
            oForm.Show()
            Assert.Equal("Microsoft SQL Server 2022 Developer Edition (64-bit)", oSteuerelement(oForm, "txtProdukt").Text)
            Assert.Equal("16.0.1000.6", oSteuerelement(oForm, "txtVersion").Text)
            Assert.True(oSteuerelement(oForm, "lblVersionOK").Visible)
            Assert.False(oSteuerelement(oForm, "lblVersionNotOk").Visible)

            Try
                ' The Finally block restores version 16.0.1000.6 even when an assertion fails, so
                ' later tests see the usual server.
                vStandInStarten("10.50.6000.34")
                CType(oSteuerelement(oForm, "btnVersionPruefen"), Button).PerformClick()
                ' The expected text is the result of szSQLServerVersionMitJahr ("Microsoft SQL
                ' Server 2008 R2"), then a space, then the edition.
                Assert.Equal("Microsoft SQL Server 2008 R2 Developer Edition (64-bit)", oSteuerelement(oForm, "txtProdukt").Text)
                Assert.Equal("10.50.6000.34", oSteuerelement(oForm, "txtVersion").Text)
                Assert.True(oSteuerelement(oForm, "lblVersionNotOk").Visible)
                Assert.False(oSteuerelement(oForm, "lblVersionOK").Visible)
            Finally
                vStandInStarten("16.0.1000.6")
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub szKennwortEntschluesselt_UeberAchtZeichen()
        Using oForm As New frmMain
            Assert.Equal("Dispo_Sp2026", oForm.szKennwortEntschluesselt("3-12-27-2-40-50-49-56-117-85-90-68"))
        End Using
    End Sub

    <Fact>
    Public Sub szGetPrivateProfileString_VorhandenerUndFehlenderSchluessel()
        ' The INI file is expected next to the test executable.
        Dim szIni As String = Application.StartupPath & "\Ralvetia_Dispo_Sp.ini"
        Using oForm As New frmMain
            Assert.Equal("localhost", oForm.szGetPrivateProfileString(szIni, "Datenbanken", "Servername"))
            ' A missing key is expected to give Nothing, not an empty string.
            Assert.Null(oForm.szGetPrivateProfileString(szIni, "Datenbanken", "KeinSchluessel"))
        End Using
    End Sub

    <Fact>
    Public Sub szSQLServerVersionMitJahr_Jahresregel()
        Assert.Equal("Microsoft SQL Server 2008", BLayer.Library.szSQLServerVersionMitJahr("10.0.6000.29"))
        Assert.Equal("Microsoft SQL Server 2008 R2", BLayer.Library.szSQLServerVersionMitJahr("10.50.6000.34"))
        ' Major version 7 is not in the table, so no year is added.
        Assert.Equal("Microsoft SQL Server", BLayer.Library.szSQLServerVersionMitJahr("7.00.623"))
    End Sub

End Class
