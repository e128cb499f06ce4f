Namespace Global.Ralvetia.Klassen

    ''' <summary>
    ''' Programminformationen, die ein Formular von BaseForm erhält
    ''' </summary>
    Public Class Programminfo
    End Class

    ''' <summary>
    ''' Angaben zum aufrufenden Fenster für BaseForm.bInitBase
    ''' </summary>
    Public Class Parentinfo
        Public bLadeFenstereinstellungenUser As Boolean
        Public bDoNotCheckGeaendert As Boolean
        Public objParent As Object
    End Class

End Namespace
