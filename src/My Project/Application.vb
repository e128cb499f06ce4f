Namespace My

    ' Startet das Programm mit frmMain als Hauptformular; es endet, wenn frmMain geschlossen wird.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New Global.Ralvetia.Programme.NorroTec.frmMain
        End Sub
    End Class

End Namespace
