Imports System.Globalization
Imports System.Runtime.CompilerServices

Namespace InovarMais.Core.Extensions

    ''' <summary>
    ''' Dates as the screens show them (day/month/year). The texts are read back by
    ''' InovarServices.GLOBAL_.UtilService.CDateMinhaNullable.
    ''' </summary>
    Public Module DateExtensions

        ''' <summary>"05/03/2024".</summary>
        <Extension>
        Public Function To_ddmmyyyy_ZeroPadded(data As Date) As String
            Return data.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>"05/03/2024", or textoSemData when there is no date.</summary>
        <Extension>
        Public Function To_ddmmyyyy_ZeroPadded(data As Date?, Optional textoSemData As String = "") As String
            If Not data.HasValue Then Return textoSemData
            Return data.Value.To_ddmmyyyy_ZeroPadded()
        End Function

        ''' <summary>"5/3/2024".</summary>
        <Extension>
        Public Function To_ddmmyyyy(data As Date) As String
            Return data.ToString("d/M/yyyy", CultureInfo.InvariantCulture)
        End Function

        ''' <summary>"05/03/2024 14:07:09".</summary>
        <Extension>
        Public Function To_ddmmyyyyhhmmss(data As Date) As String
            Return data.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture)
        End Function

    End Module

End Namespace
