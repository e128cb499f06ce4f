Namespace BLayer

    ''' <summary>
    ''' Ermittelt die Eigenschaften des Microsoft SQL Servers der Mandantenverbindung
    ''' </summary>
    Public Class Library
        ''' <summary>
        ''' The acoDB connection of this object must be open before oSQLServerVersionInfo is read.
        ''' </summary>
        Private moProgramminfo As Ralvetia.BLayer.Gehrprogramme.Programminfo2

        Public Sub New(ByVal oProgramminfo As Ralvetia.BLayer.Gehrprogramme.Programminfo2)
            moProgramminfo = oProgramminfo
        End Sub

        ''' <summary>
        ''' Every read runs the query again and returns a new MLayer.Library. Reading it again after
        ''' the server changes gives the new version.
        ''' </summary>
        Public ReadOnly Property oSQLServerVersionInfo As MLayer.Library
            Get
                Dim arsVersion As New ADODB.Recordset
                Dim oMLLibrary As New MLayer.Library

                arsVersion.Open("SELECT SERVERPROPERTY('ProductVersion') AS ProductVersion, SERVERPROPERTY('Edition') AS Edition", moProgramminfo.acoDB, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                ' A NULL property becomes an empty string, because DBNull.ToString returns
                ' String.Empty.
                oMLLibrary.szSQLServerProductVersion = arsVersion.Fields("ProductVersion").Value.ToString()
                oMLLibrary.szSQLServerEdition = arsVersion.Fields("Edition").Value.ToString()
                ' The year is derived only from the product version string, not from the edition.
                oMLLibrary.szSQLServerVersionMitJahr = szSQLServerVersionMitJahr(oMLLibrary.szSQLServerProductVersion)
                Return oMLLibrary
            End Get
        End Property

        ''' <summary>
        ''' "Microsoft SQL Server" mit dem Erscheinungsjahr der Version, z.B. 10.50.6000.34: Microsoft SQL Server 2008 R2
        ''' </summary>
        Public Shared Function szSQLServerVersionMitJahr(ByVal szProductVersion As String) As String
            ' An empty or Nothing version gives a single empty element, which falls to Case Else.
            Dim aszTeile() As String = Split(szProductVersion, ".")
            Dim szJahr As String

            ' The major number alone decides, except for 10, where a minor part of "50" adds R2.
            ' For example, "10.50.6000.34" gives " 2008 R2", "10.0.6000.29" gives " 2008", and
            ' "7.00.623" gives no year.
            Select Case aszTeile(0)
                Case "8" : szJahr = " 2000"
                Case "9" : szJahr = " 2005"
                Case "10" : szJahr = If(aszTeile.Length > 1 AndAlso aszTeile(1) = "50", " 2008 R2", " 2008")
                Case "11" : szJahr = " 2012"
                Case "12" : szJahr = " 2014"
                Case "13" : szJahr = " 2016"
                Case "14" : szJahr = " 2017"
                Case "15" : szJahr = " 2019"
                Case "16" : szJahr = " 2022"
                Case "17" : szJahr = " 2025"
                Case Else : szJahr = ""
            End Select
            ' The year text carries its own leading space, so an unknown version gives just
            ' "Microsoft SQL Server".
            Return "Microsoft SQL Server" & szJahr
        End Function
    End Class

End Namespace
