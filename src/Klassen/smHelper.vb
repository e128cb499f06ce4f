Namespace Global.Ralvetia.Klassen

    Public Module smErrorHelper
        ''' <summary>
        ''' Zeigt eine Fehlermeldung mit dem Ort (szOrt) und der Meldung der Ausnahme
        ''' </summary>
        Public Sub vShowWinformErrorMessage(ByVal ex As Exception, ByVal oProgramminfo As Programminfo, Optional ByVal szTitel As String = Nothing, Optional ByVal szZusatz As String = "", Optional ByVal szOrt As String = "")
            MsgBox(szOrt & ": " & ex.Message & szZusatz, MsgBoxStyle.Critical, szTitel)
        End Sub
    End Module

    Public Module smFileHelper
        Public Function bExistFile(ByVal szDateiname As String) As Boolean
            Return System.IO.File.Exists(szDateiname)
        End Function
    End Module

    Public Module smDataRow
        ''' <summary>
        ''' Wert der Spalte szSpalte; Nothing bei DBNull
        ''' </summary>
        Public Function oValue(ByVal oDataRow As System.Data.DataRow, ByVal szSpalte As String) As Object
            If IsDBNull(oDataRow(szSpalte)) Then Return Nothing
            Return oDataRow(szSpalte)
        End Function
    End Module

End Namespace
