Imports System.Globalization

Namespace EnsinoBasico

    Public Module Utils

        ''' <summary>
        ''' The checks are error messages, each with whether it applies. When any applies, shows
        ''' those messages (one a line) and returns True; otherwise returns False.
        ''' </summary>
        Public Function BadDataOn(verificacoes As Dictionary(Of String, Boolean)) As Boolean
            Dim erros = verificacoes.Where(Function(v) v.Value).Select(Function(v) v.Key).ToList()
            If erros.Count = 0 Then Return False
            MyMsg.W(String.Join(Environment.NewLine, erros))
            Return True
        End Function

        ''' <summary>The date as the date labels show it (dd-MM-yyyy, as MyMsg.Date gives it), or textoSemData.</summary>
        Public Function CDateToStr(data As Date?, textoSemData As String) As String
            If Not data.HasValue Then Return textoSemData
            Return data.Value.ToString(MyMsgDateForm.FormatoData, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>The value as an Integer; 0 for Nothing, DBNull or anything that is not a number.</summary>
        Public Function CInteger(valor As Object) As Integer
            If valor Is Nothing OrElse TypeOf valor Is DBNull Then Return 0
            If TypeOf valor Is Integer Then Return DirectCast(valor, Integer)
            If TypeOf valor Is [Enum] Then Return Convert.ToInt32(valor)
            Dim n As Integer
            If Integer.TryParse(valor.ToString(), NumberStyles.Integer, CultureInfo.InvariantCulture, n) Then Return n
            Return 0
        End Function

        ''' <summary>The value as a Boolean; False for Nothing, DBNull or anything that is not one.</summary>
        Public Function CBoolean(valor As Object) As Boolean
            If valor Is Nothing OrElse TypeOf valor Is DBNull Then Return False
            If TypeOf valor Is Boolean Then Return DirectCast(valor, Boolean)
            Dim b As Boolean
            If Boolean.TryParse(valor.ToString(), b) Then Return b
            Return CInteger(valor) <> 0
        End Function

    End Module

End Namespace
