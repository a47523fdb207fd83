Imports InovarDal
Imports InovarDal.IdentOrmModel
Imports InovarMais.Core.Shared

Namespace DL54

    ''' <summary>The change log of the students' sub-measures per discipline, kept per enrolment and discipline.</summary>
    Public Class DL54_AcomodacoesAlunoLogService

        Friend Const TipoInsercao As String = "Inserção"
        Friend Const TipoAlteracao As String = "Alteração"
        Friend Const TipoRemocao As String = "Remoção"

        ''' <summary>The log of the enrolment, every discipline, newest first.</summary>
        Public Shared Function GetLogs(app As Integer, idMatricula As Integer) As List(Of DL54_Log)
            Return Logs(CType(app, AppItem), idMatricula, Function(x) True)
        End Function

        ''' <summary>The log of one discipline of the enrolment, newest first.</summary>
        Public Shared Function GetLogs(app As Integer, idMatricula As Integer, idDisciplina As Integer, idGrupo As Integer, idTipo As Integer) As List(Of DL54_Log)
            Return Logs(CType(app, AppItem), idMatricula, Function(x) x.IdDisciplina = idDisciplina AndAlso x.IdGrupo = idGrupo AndAlso x.IdTipo = idTipo)
        End Function

        ''' <summary>The log of the enrolment in the given disciplines (all of them when the list is empty), newest first.</summary>
        Public Shared Function GetLogs(app As AppItem, idMatricula As Integer, disciplinasRestringir As List(Of DL54_Disciplina)) As List(Of DL54_Log)
            Dim todas = disciplinasRestringir Is Nothing OrElse Not disciplinasRestringir.Any
            Return Logs(app, idMatricula, Function(x) todas OrElse disciplinasRestringir.Any(Function(y) y.Id = x.IdDisciplina AndAlso y.IdGrupo = x.IdGrupo AndAlso y.IdTipo = x.IdTipo))
        End Function

        ''' <summary>Adds a row about the student's discipline (named as it is now); does not write the data file.</summary>
        Friend Shared Sub Registar(app As AppItem, idMatricula As Integer, disciplina As DL54_Disciplina, tipo As String, descricao As String, user As String, ip As String)
            Dim d = Store.Dados
            Dim c = d.Disciplinas.FirstOrDefault(Function(x) x.Id = disciplina.Id)
            d.RegistosSubMedidasDL54.Add(New RegistoSubMedidaDL54 With {
                .Id = Store.NextId(d.RegistosSubMedidasDL54, Function(x) x.Id), .App = app, .IdMatricula = idMatricula,
                .IdDisciplina = disciplina.Id, .IdGrupo = disciplina.IdGrupo, .IdTipo = disciplina.IdTipo,
                .Grupo = If(c Is Nothing, "", c.Nome), .GrupoReduzido = If(c Is Nothing, "", c.Sigla),
                .Tipo = tipo, .Descricao = descricao, .User = user, .Ip = ip, .Data = Now})
        End Sub

        Private Shared Function Logs(app As AppItem, idMatricula As Integer, incluir As Func(Of RegistoSubMedidaDL54, Boolean)) As List(Of DL54_Log)
            Return Store.Dados.RegistosSubMedidasDL54.Where(Function(x) x.App = app AndAlso x.IdMatricula = idMatricula AndAlso incluir(x)).
                OrderByDescending(Function(x) x.Data).ThenByDescending(Function(x) x.Id).
                Select(Function(x) New DL54_Log With {.Grupo = x.Grupo, .GrupoReduzido = x.GrupoReduzido, .Tipo = x.Tipo,
                                                      .Descricao = x.Descricao, .User = x.User, .Data = x.Data}).ToList
        End Function

    End Class

End Namespace
