Namespace EnsinoBasico

    ''' <summary>Names a screen for the access settings: its menu group and its descriptive name.</summary>
    Public Interface IConfigureAccess
        ReadOnly Property Grupo As String
        ReadOnly Property NomeDescritivo As String
    End Interface

End Namespace
