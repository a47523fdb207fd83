''' <summary>
''' Carries an integer IdSinalizacao and a TipoAlteracaoEnum value (Criada = 0, Apagada = 1), which
''' the constructor sets after handing the source string to the base constructor; both properties
''' remain publicly settable afterwards.
''' </summary>
Public Class SinalizacaoAlteradaMessage
	Inherits InovarMais.Core.Bus.MessageBase
	Public Property IdSinalizacao As Integer
	Public Property TipoAlteracao As TipoAlteracaoEnum

	Public Sub New(source As String, idSinalizacao As Integer, tipo As TipoAlteracaoEnum)
		MyBase.New(source)
		Me.IdSinalizacao = idSinalizacao
		Me.TipoAlteracao = tipo
	End Sub
	Public Enum TipoAlteracaoEnum As Integer
		Criada = 0
		Apagada = 1
	End Enum
End Class
