' Offers a two-option dialog that imports the support measures approved for inclusive education
' into a synthesis text box, either for the current student only or for the whole class. The four
' public entry points differ only in which service applies the class-wide measures (professional
' or regular, semesters or periods) and in the flag passed to ShowPopup. Both options end by
' appending the student's built text to the target box and then calling the optional save
' callback. The class option runs the service call first.
Imports InovarDal.IdentOrmModel
Imports EnsinoBasico

Public Class DL54_SintesesGlobaisHelper

    ''' <summary>
    ''' The {0} placeholder is filled by GetTextoMensagemSinteses with the name of the field that
    ''' receives the measures.
    ''' </summary>
    Private Const TEXTOMSG As String = "As medidas aprovadas pela Equipa Multidisciplinar de Apoio à Educação Inclusiva serão incluídas no campo '{0}', para:"

    ''' <summary>
    ''' Professional course with semester moments. Intercalar and PKMomentoAvaliacaoIntercalar are
    ''' passed to the service unchanged, and True makes the dialog name the "Observações" field.
    ''' </summary>
    Public Shared Sub AplicarProfissionalSemestres(anoLetivo As Integer, idTurma As Integer, idAluno As Integer, idMatricula As Integer, momento As OrganizacaoPeriodo, utilizadorLog As String, onSave As Action, dirtyWarning As WarningOnDirty, txtDestino As Gizmox.WebGUI.Forms.TextBox, Intercalar As Boolean, PKMomentoAvaliacaoIntercalar As String)
        ShowPopup(
            True,
            Sub()
                SetDadosAlunoCorrente(anoLetivo, idAluno, dirtyWarning, txtDestino)
                ' onSave is optional, so a Nothing callback just skips the save step.
                If onSave IsNot Nothing Then
                    onSave()
                End If
            End Sub,
            Sub()
                ' The class-wide application runs before the student's text is appended, so both
                ' steps happen in one click.
                Call DL54_SintesesGlobaisProfissionalService.AplicarMedidasTurmaSemestres(anoLetivo, idTurma, momento, idMatricula, utilizadorLog, Intercalar, PKMomentoAvaliacaoIntercalar)
                SetDadosAlunoCorrente(anoLetivo, idAluno, dirtyWarning, txtDestino)
                If onSave IsNot Nothing Then
                    onSave()
                End If
            End Sub
        )
    End Sub

    ''' <summary>
    ''' Same flow as the semester variant, but the moment is identified by an integer period instead
    ''' of an OrganizacaoPeriodo.
    ''' </summary>
    Public Shared Sub AplicarProfissionalPeriodos(anoLetivo As Integer, idTurma As Integer, idAluno As Integer, idMatricula As Integer, periodo As Integer, utilizadorLog As String, onSave As Action, dirtyWarning As WarningOnDirty, txtDestino As Gizmox.WebGUI.Forms.TextBox, Intercalar As Boolean, PKMomentoAvaliacaoIntercalar As String)
        ShowPopup(
            True,
            Sub()
                SetDadosAlunoCorrente(anoLetivo, idAluno, dirtyWarning, txtDestino)
                If onSave IsNot Nothing Then
                    onSave()
                End If
            End Sub,
            Sub()
                Call DL54_SintesesGlobaisProfissionalService.AplicarMedidasTurmaPeriodos(anoLetivo, idTurma, periodo, idMatricula, utilizadorLog, Intercalar, PKMomentoAvaliacaoIntercalar)
                SetDadosAlunoCorrente(anoLetivo, idAluno, dirtyWarning, txtDestino)
                If onSave IsNot Nothing Then
                    onSave()
                End If
            End Sub
        )
    End Sub

    ''' <summary>
    ''' The regular course passes False, so the dialog names "Medidas de Apoio". The service takes
    ''' user and ip instead of a single log user.
    ''' </summary>
    Public Shared Sub AplicarRegularSemestres(anoLetivo As Integer, idTurma As Integer, idAluno As Integer, idMatricula As Integer, momento As OrganizacaoPeriodo, user As String, ip As String, onSave As Action, dirtyWarning As WarningOnDirty, txtDestino As Gizmox.WebGUI.Forms.TextBox)
        ShowPopup(
            False,
            Sub()
                SetDadosAlunoCorrente(anoLetivo, idAluno, dirtyWarning, txtDestino)
                If onSave IsNot Nothing Then
                    onSave()
                End If
            End Sub,
            Sub()
                Call DL54_SintesesGlobaisService.AplicarMedidasTurmaSemestres(anoLetivo, idTurma, momento, idMatricula, user, ip)
                SetDadosAlunoCorrente(anoLetivo, idAluno, dirtyWarning, txtDestino)
                If onSave IsNot Nothing Then
                    onSave()
                End If
            End Sub
        )
    End Sub

    ''' <summary>
    ''' The intercalar flag is passed as the service's first argument, which is a different position
    ''' from the professional variants.
    ''' </summary>
    Public Shared Sub AplicarRegularPeriodos(intercalar As Boolean, anoLetivo As Integer, idTurma As Integer, idAluno As Integer, idMatricula As Integer, periodo As Integer, user As String, ip As String, onSave As Action, dirtyWarning As WarningOnDirty, txtDestino As Gizmox.WebGUI.Forms.TextBox)
        ShowPopup(
            False,
            Sub()
                SetDadosAlunoCorrente(anoLetivo, idAluno, dirtyWarning, txtDestino)
                If onSave IsNot Nothing Then
                    onSave()
                End If
            End Sub,
            Sub()
                Call DL54_SintesesGlobaisService.AplicarMedidasTurmaPeriodos(intercalar, anoLetivo, idTurma, periodo, idMatricula, user, ip)
                SetDadosAlunoCorrente(anoLetivo, idAluno, dirtyWarning, txtDestino)
                If onSave IsNot Nothing Then
                    onSave()
                End If
            End Sub
        )
    End Sub

    ''' <summary>
    ''' Appends only when the box exists, is editable and is enabled. Otherwise nothing changes and
    ''' the dirty flag stays untouched. Because it uses &amp;=, each call adds the text again. The
    ''' current text is passed so the service can build from it. dirtyWarning must be non-null
    ''' whenever the box qualifies.
    ''' </summary>
    Private Shared Sub SetDadosAlunoCorrente(anoLetivo As Integer, idAluno As Integer, dirtyWarning As WarningOnDirty, txtDestino As Gizmox.WebGUI.Forms.TextBox)
        If txtDestino IsNot Nothing AndAlso Not txtDestino.ReadOnly AndAlso txtDestino.Enabled Then
            txtDestino.Text &= DL54_SintesesGlobaisService.GetAndBuildTextoParaSinteses(txtDestino.Text, anoLetivo, idAluno)
            dirtyWarning.IsInEditMode = True
        End If
    End Sub

    Public Shared Sub ShowPopup(isProfissional As Boolean, actionAluno As Action, actionTurma As Action)

        Using diag As JEscolheUmaDeDuasOpcoes = New JEscolheUmaDeDuasOpcoes()
            diag.PopulateForm("Importar", GetTextoMensagemSinteses(isProfissional), "Este aluno", "Todos os alunos")
            diag.OpcaoUmAction = actionAluno
            diag.OpcaoDoisAction = actionTurma
            diag.ShowDialog()
        End Using
    End Sub

    Public Shared Function GetTextoMensagemSinteses(isProfissional As Boolean) As String

        ' For example, False gives "…no campo 'Medidas de Apoio', para:" and True gives the
        ' 'Observações' version.
        If isProfissional = False Then
            Return String.Format(TEXTOMSG, "Medidas de Apoio")
        Else
            Return String.Format(TEXTOMSG, "Observações")
        End If
    End Function

End Class
