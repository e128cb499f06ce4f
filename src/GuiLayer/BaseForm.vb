Namespace Global.Ralvetia.GuiLayer

    ''' <summary>
    ''' Basisformular der Ralvetia-Programme
    ''' </summary>
    Public Class BaseForm
        Inherits System.Windows.Forms.Form

        Protected mcProgramminfo As Ralvetia.Klassen.Programminfo
        Protected moParentinfo As Ralvetia.Klassen.Parentinfo
        Public bSaveNotDevExpressProperties As Boolean
        Public bCheckKeydown As Boolean
        Public bGeaendert As Boolean

        ''' <summary>
        ''' Only stores both references for use by derived forms and returns True. Nothing is stored
        ''' as it is passed.
        ''' </summary>
        Public Function bInitBase(ByVal oProgramminfo As Ralvetia.Klassen.Programminfo, ByVal oParentinfo As Ralvetia.Klassen.Parentinfo) As Boolean
            mcProgramminfo = oProgramminfo
            moParentinfo = oParentinfo
            Return True
        End Function

        ' Die Bedeutung der beiden Schalter ist in den vorliegenden Dateien nicht festgelegt.
        Public Function bFormInit_Main(ByVal oForm As System.Windows.Forms.Form, ByVal bSchalter1 As Boolean, ByVal bSchalter2 As Boolean) As Boolean
            Return True
        End Function

    End Class

End Namespace
