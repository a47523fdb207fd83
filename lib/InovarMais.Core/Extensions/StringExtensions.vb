Imports System.Globalization
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Text

Namespace InovarMais.Core.Extensions

    ''' <summary>Text helpers. Being module members, they can also be called as plain functions (StripAccents(x)).</summary>
    Public Module StringExtensions

        ''' <summary>String.Format with this text as the format.</summary>
        <Extension>
        Public Function FormatWith(formato As String, ParamArray args() As Object) As String
            Return String.Format(formato, args)
        End Function

        ''' <summary>The text without diacritics: "Conceição" gives "Conceicao".</summary>
        <Extension>
        Public Function StripAccents(texto As String) As String
            If String.IsNullOrEmpty(texto) Then Return texto
            Dim sb As New StringBuilder(texto.Length)
            For Each c In texto.Normalize(NormalizationForm.FormD)
                If CharUnicodeInfo.GetUnicodeCategory(c) <> UnicodeCategory.NonSpacingMark Then sb.Append(c)
            Next
            Return sb.ToString().Normalize(NormalizationForm.FormC)
        End Function

        ''' <summary>The text without any white space.</summary>
        <Extension>
        Public Function StripSpaces(texto As String) As String
            If String.IsNullOrEmpty(texto) Then Return texto
            Return New String(texto.Where(Function(c) Not Char.IsWhiteSpace(c)).ToArray())
        End Function

        ''' <summary>
        ''' The text without the particles that separate its words: punctuation and symbols
        ''' ("sub-medida." gives "submedida"). Only letters and digits are kept.
        ''' </summary>
        <Extension>
        Public Function StripParticles(texto As String) As String
            If String.IsNullOrEmpty(texto) Then Return texto
            Return New String(texto.Where(Function(c) Char.IsLetterOrDigit(c)).ToArray())
        End Function

        ''' <summary>The text with each character that a file name cannot hold replaced by substituto.</summary>
        <Extension>
        Public Function ReplaceInvalidFileNameChars(texto As String, Optional substituto As String = "_") As String
            If String.IsNullOrEmpty(texto) Then Return texto
            Dim invalidos = Path.GetInvalidFileNameChars()
            Dim sb As New StringBuilder(texto.Length)
            For Each c In texto
                If invalidos.Contains(c) Then sb.Append(substituto) Else sb.Append(c)
            Next
            Return sb.ToString()
        End Function

    End Module

End Namespace
