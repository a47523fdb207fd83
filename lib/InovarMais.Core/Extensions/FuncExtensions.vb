Imports System.Runtime.CompilerServices

Namespace InovarMais.Core.Extensions

    ''' <summary>Predicates combined into filters.</summary>
    Public Module FuncExtensions

        ''' <summary>A predicate true when both are; the second is asked only when the first is true.</summary>
        <Extension>
        Public Function [And](Of T)(primeiro As Func(Of T, Boolean), segundo As Func(Of T, Boolean)) As Func(Of T, Boolean)
            Return Function(x) primeiro(x) AndAlso segundo(x)
        End Function

    End Module

End Namespace
