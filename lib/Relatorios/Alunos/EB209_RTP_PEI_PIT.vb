Imports DL54
Imports EnsinoBasico
Imports InovarDal.IdentOrmModel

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

        ''' <summary>The document of the record's process, once canPrint accepts it; a process without it is refused.</summary>
        Protected Overrides Sub Imprimir()
            If CanPrint IsNot Nothing AndAlso Not CanPrint(Tipo) Then Return
            Dim p = DL54Documentos.Processo(IdProcesso)
            If p Is Nothing OrElse DL54_Service.Relatorio(p, TipoQuestionario) Is Nothing Then
                MyMsg.W(MyMsg.MyWarnings.DL54_Relatorio_NoRTP_PEI_PIT)
                Return
            End If
            DL54Documentos.Enviar(NomeReduzidoRelatorio, NomeExtensoRelatorio, {p}, True, Sub(doc, x) DL54Documentos.Documento(doc, x, TipoQuestionario))
        End Sub

        ''' <summary>One document per process (those without it are left out), in one file.</summary>
        Public Sub PrintMany(idsProcesso As List(Of Integer)) Implements IDL54ProcessoReport.PrintMany
            DL54Documentos.Enviar(NomeReduzidoRelatorio, NomeExtensoRelatorio, idsProcesso.Select(AddressOf DL54Documentos.Processo).Where(Function(x) x IsNot Nothing AndAlso DL54_Service.Relatorio(x, TipoQuestionario) IsNot Nothing), False, Sub(doc, x) DL54Documentos.Documento(doc, x, TipoQuestionario))
        End Sub

        Private ReadOnly Property TipoQuestionario As DL54_TipoQuestionario
            Get
                Return If(Tipo = Relatorio.RTP, DL54_TipoQuestionario.RTP, If(Tipo = Relatorio.PEI, DL54_TipoQuestionario.PEI, DL54_TipoQuestionario.PIT))
            End Get
        End Property

    End Class

End Namespace
