Imports Gizmox.WebGUI.Forms
Imports InovarServices.DALDTOs

Namespace EnsinoBasico

    ''' <summary>Adds a person to a list of people responsible: typed in (livre) or chosen among the users, with a role.</summary>
    Public Class JOutroElementoAtas
        Inherits Form

        ''' <summary>Checks the person before it is saved; a message refuses it.</summary>
        Public Property OnValidatingElemento As Func(Of DTOElemento, String)
        Public Property OnSave As Action(Of DTOElemento)

        Public Sub PopulateForm(elemento As DTOElemento, livre As Boolean, comFuncao As Boolean, tituloFuncao As String, textoEscolher As String)
            Throw New NotImplementedException()
        End Sub

    End Class

End Namespace
