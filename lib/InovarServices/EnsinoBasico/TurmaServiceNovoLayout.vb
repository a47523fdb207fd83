Imports InovarDal

Namespace InovarServices.EnsinoBasico

    ''' <summary>Levels of education.</summary>
    Public Enum NivelEnsino
        Basico
        Secundario
        ''' <summary>Technological specialisation courses (post-secondary).</summary>
        CET
    End Enum

    Public Class TurmaServiceNovoLayout

        ''' <summary>For each level of education, whether the year of schooling (AnoCurricular.Id) is of it.</summary>
        Public Function VerificaNivelPeloAno(idAno As Integer) As Dictionary(Of NivelEnsino, Boolean)
            Dim ano = Store.Dados.AnosCurriculares.FirstOrDefault(Function(a) a.Id = idAno)
            Dim nivel = If(ano Is Nothing, "", ano.Nivel)
            Return New Dictionary(Of NivelEnsino, Boolean) From {
                {NivelEnsino.Basico, nivel = "Básico"},
                {NivelEnsino.Secundario, nivel = "Secundário"},
                {NivelEnsino.CET, nivel = "CET"}}
        End Function

    End Class

End Namespace
