Imports InovarDal
Imports InovarDal.IdentOrmModel

Namespace InovarServices.GLOBAL_

    ''' <summary>
    ''' The fields of the students' global syntheses: one text per enrolment, term (or semester
    ''' moment), interim or final moment, and field.
    ''' </summary>
    Public Class SinteseGlobalService

        ''' <summary>
        ''' These are field names stored in Campo and compared exactly, so a different spelling
        ''' creates a separate record.
        ''' </summary>
        Public Const CampoMedidasDeApoio As String = "Medidas de Apoio"
        Public Const CampoObservacoes As String = "Observações"

        ''' <summary>The field's text; "" while it has none.</summary>
        Public Shared Function GetTexto(idMatricula As Integer, periodo As Integer, intercalar As Boolean, momentoIntercalar As String, campo As String) As String
            ' A record whose Texto is Nothing also reads as "".
            Dim s = Procurar(idMatricula, periodo, intercalar, momentoIntercalar, campo)
            Return If(s Is Nothing, "", If(s.Texto, ""))
        End Function

        ''' <summary>Writes the field's text in the data file.</summary>
        Public Shared Sub SetTexto(idMatricula As Integer, periodo As Integer, intercalar As Boolean, momentoIntercalar As String, campo As String, texto As String)
            ' Definir only changes the data in memory and Store.Save persists it, so Friend
            ' callers can set several fields and then save once.
            Definir(idMatricula, periodo, intercalar, momentoIntercalar, campo, texto)
            Store.Save()
        End Sub

        ''' <summary>Sets the field's text without writing the data file.</summary>
        Friend Shared Sub Definir(idMatricula As Integer, periodo As Integer, intercalar As Boolean, momentoIntercalar As String, campo As String, texto As String)
            Dim d = Store.Dados
            Dim s = Procurar(idMatricula, periodo, intercalar, momentoIntercalar, campo)
            ' With no record yet, one is created with the next free id, and its school year and
            ' application are copied from the enrolment's class.
            If s Is Nothing Then
                ' First throws when the enrolment or its class is missing, so only existing
                ' enrolments can get a new record.
                Dim m = d.Matriculas.First(Function(x) x.Id = idMatricula)
                Dim t = d.Turmas.First(Function(x) x.Id = m.IdTurma)
                ' MomentoIntercalar is kept only for interim moments, which matches how Procurar
                ' compares it.
                s = New SinteseGlobalDL54 With {.Id = Store.NextId(d.SintesesGlobaisDL54, Function(x) x.Id), .AnoLetivo = t.AnoLetivo, .App = t.App,
                    .IdTurma = t.Id, .IdMatricula = idMatricula, .Periodo = periodo, .Intercalar = intercalar,
                    .MomentoIntercalar = If(intercalar, momentoIntercalar, Nothing), .Campo = campo}
                d.SintesesGlobaisDL54.Add(s)
            End If
            s.Texto = texto
        End Sub

        ''' <summary>
        ''' The lookup matches all five keys, and a missing or non-interim moment compares as "".
        ''' For example, intercalar False with momentoIntercalar "M1" finds the record that was
        ''' stored with Nothing.
        ''' </summary>
        Private Shared Function Procurar(idMatricula As Integer, periodo As Integer, intercalar As Boolean, momentoIntercalar As String, campo As String) As SinteseGlobalDL54
            Dim momento = If(intercalar, If(momentoIntercalar, ""), "")
            Return Store.Dados.SintesesGlobaisDL54.FirstOrDefault(Function(x) x.IdMatricula = idMatricula AndAlso x.Periodo = periodo AndAlso
                x.Intercalar = intercalar AndAlso If(x.MomentoIntercalar, "") = momento AndAlso x.Campo = campo)
        End Function

    End Class

End Namespace
