Imports System.Globalization
Imports System.Runtime.CompilerServices

Namespace InovarServices.GLOBAL_

    ''' <summary>Conversions of the texts the screens show.</summary>
    Public Class UtilService

        Private Shared ReadOnly FormatosData As String() = {"dd-MM-yyyy", "dd/MM/yyyy", "d-M-yyyy", "d/M/yyyy"}

        ''' <summary>A date typed as dd-mm-yyyy or dd/mm/yyyy; Nothing for a blank text, the
        ''' "__-__-____" placeholder or anything else that is not a date.</summary>
        Public Shared Function CDateMinhaNullable(texto As String) As Date?
            Dim d As Date
            If texto IsNot Nothing AndAlso Date.TryParseExact(texto.Trim, FormatosData, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
                Return d
            End If
            Return Nothing
        End Function

        ''' <summary>The text as an Integer, 0 when it is not one.</summary>
        Public Function CInteger(texto As String) As Integer
            Dim n As Integer
            If Integer.TryParse(texto, n) Then Return n
            Return 0
        End Function

    End Class

    Public Module UtilServiceExtensions

        <Extension>
        Public Function CDateMinhaNullable(texto As String) As Date?
            Return UtilService.CDateMinhaNullable(texto)
        End Function

    End Module

End Namespace
