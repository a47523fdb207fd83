Imports Gizmox.WebGUI.Forms
Imports InovarMais.Core.Shared
Imports InovarMais.Core.Web.Extensions.UI
Imports InovarServices.DALDTOs
Imports InovarServices.GLOBAL_

''' <summary>
''' The part of the application's global-synthesis screen that calls the DL 54 module: the field of
''' the student's synthesis for the current term ("Medidas de Apoio" for a regular class,
''' "Observações" for a professional one), read from the data file, and the button "Importar", which
''' hands the field on to DL54_SintesesGlobaisHelper and writes it back when the helper saves.
''' </summary>
Public Class SinteseGlobalPanel
    Inherits Panel

    Public ReadOnly LblTitulo As New Label With {.Location = New Point(16, 16), .AutoSize = True}
    Public ReadOnly TxtSintese As New TextBox With {.Location = New Point(16, 48), .Size = New Size(640, 280), .Multiline = True, .ScrollBars = System.Windows.Forms.ScrollBars.Vertical}
    Public ReadOnly BtnImportar As New Button With {.Location = New Point(16, 340), .Size = New Size(100, 28), .Text = "Importar"}

    Private ReadOnly _aluno As DTOAlunosDaDisciplinaDoProfessor
    Private ReadOnly _anoLetivo As Integer
    Private ReadOnly _periodo As Integer
    Private ReadOnly _user As String
    Private ReadOnly _profissional As Boolean
    Private ReadOnly _campo As String
    Private ReadOnly _dirty As New EnsinoBasico.WarningOnDirty

    Public Sub New(aluno As DTOAlunosDaDisciplinaDoProfessor, anoLetivo As Integer, periodo As Integer, user As String)
        _aluno = aluno
        _anoLetivo = anoLetivo
        _periodo = periodo
        _user = user
        _profissional = aluno.AplicacaoOrigem = AppItem.InovarProfi
        _campo = If(_profissional, SinteseGlobalService.CampoObservacoes, SinteseGlobalService.CampoMedidasDeApoio)
        LblTitulo.Text = "Síntese global do " & periodo & ".º período – " & aluno.NomeAluno & " (" &
            InovarServices.API.Turmas.TurmaRegularService.TryGetNomeTurma(aluno.AplicacaoOrigem, aluno.FK_Turma) & ") – " & _campo
        TxtSintese.Text = SinteseGlobalService.GetTexto(aluno.IDMatricula, periodo, False, "", _campo)
        Controls.AddRange({LblTitulo, TxtSintese, BtnImportar})
        AddHandler BtnImportar.Click, AddressOf Importar
    End Sub

    Private Sub Importar(sender As Object, e As EventArgs)
        Dim a = _aluno
        If _profissional Then
            DL54.UI.DL54_SintesesGlobaisHelper.AplicarProfissionalPeriodos(_anoLetivo, a.FK_Turma, a.FK_Aluno, a.IDMatricula, _periodo, _user,
                                                                          AddressOf Gravar, _dirty, TxtSintese, False, "")
        Else
            DL54.UI.DL54_SintesesGlobaisHelper.AplicarRegularPeriodos(False, _anoLetivo, a.FK_Turma, a.FK_Aluno, a.IDMatricula, _periodo, _user, Me.GetCallerIP(),
                                                                      AddressOf Gravar, _dirty, TxtSintese)
        End If
    End Sub

    ''' <summary>Writes the field back to the data file.</summary>
    Private Sub Gravar()
        SinteseGlobalService.SetTexto(_aluno.IDMatricula, _periodo, False, "", _campo, TxtSintese.Text)
        _dirty.IsInEditMode = False
    End Sub

End Class
