Imports EnsinoBasico

Namespace Relatorios.Alunos

    ''' <summary>A document of a process (RTP, PEI or PIT): printed only when canPrint accepts it.</summary>
    Public MustInherit Class EB209_RTP_PEI_PIT
        Inherits BotaoRelatorio
        Implements IDL54ProcessoReport

        Public Enum Relatorio
            RTP
            PEI
            PIT
        End Enum

        Protected ReadOnly Tipo As Relatorio
        Protected ReadOnly IdProcesso As Integer
        Protected ReadOnly CanPrint As Func(Of Relatorio, Boolean)

        Protected Sub New(nomeReduzido As String, nomeExtenso As String, tipo As Relatorio, idProcesso As Integer, canPrint As Func(Of Relatorio, Boolean))
            MyBase.New(nomeReduzido, nomeExtenso)
            Me.Tipo = tipo
            Me.IdProcesso = idProcesso
            Me.CanPrint = canPrint
        End Sub

        Protected Overrides Sub Imprimir()
            Throw New NotImplementedException()
        End Sub

        Public Sub PrintMany(idsProcesso As List(Of Integer)) Implements IDL54ProcessoReport.PrintMany
            Throw New NotImplementedException()
        End Sub

    End Class

End Namespace
