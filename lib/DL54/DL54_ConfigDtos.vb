Namespace DL54

    ''' <summary>A period in which a user is the EMAEI coordinator or a permanent member.</summary>
    Public Class DL54_EquipaEMAEI

        Public Sub New(id As Integer, idUtilizador As Integer, inicio As Date, termo As Date, isCoordenador As Boolean)
            Me.Id = id
            Me.IDUtilizador = idUtilizador
            Me.Inicio = inicio
            Me.Termo = termo
            Me.IsCoordenador = isCoordenador
        End Sub

        ''' <summary>0 until saved; SaveEquipaEMAEI writes the new Id here.</summary>
        Public Property Id As Integer
        Public Property IDUtilizador As Integer
        Public Property Nome As String = ""
        Public Property Inicio As Date
        Public Property Termo As Date
        Public Property IsCoordenador As Boolean

    End Class

    ''' <summary>The signature used on a year's documents: a role and a name, both "" when unset.</summary>
    Public Class DL54_Assinaturas
        Public Property Cargo As String = ""
        Public Property Nome As String = ""
    End Class

    ''' <summary>One row of a change log.</summary>
    Public Class DL54_Log
        Public Property Grupo As String
        Public Property GrupoReduzido As String
        Public Property Tipo As String
        Public Property Descricao As String
        Public Property User As String
        Public Property Data As Date
    End Class

End Namespace
