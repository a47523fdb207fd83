' Keeps the list of people responsible for an enrolment in a grid, where each row's Tag holds its
' DTOElemento. Populate stores the enrolment, class, app and read-only flag that later additions
' rely on, and then refills the grid. Rows come from a dialog or, via DL54_Service_PorAplicacao,
' from the class director and teachers. User additions and deletions invoke the dirty callback,
' and GetResponsaveis reads the Tags back as the current list.
Imports Gizmox.WebGUI.Forms
Imports EnsinoBasico
Imports InovarMais.Core.Shared
Imports InovarServices.DALDTOs

Public Class DL54_Responsaveis

    Private _onDirtyChanged As Action
    ''' <summary>
    ''' Initial rows go through AddResponsavel directly, so loading never invokes the dirty
    ''' callback.
    ''' </summary>
    Public Sub Populate(idMatricula As Int32,
                        idTurma As Integer,
                        app As AppItem,
                        isReadonly As Boolean,
                        responsaveis As List(Of DTOElemento),
                        onDirtyChanged As Action)
        _isReadOnly = isReadonly
        _onDirtyChanged = onDirtyChanged
        _idMatricula = idMatricula
        _idTurma = idTurma
        _app = app

        colDelete.Visible = Not isReadonly
        btnAddElemento.Visible = Not isReadonly
        If Not isReadonly Then
            colDelete.SetBtDeleteTemplate(True)
        End If

        ' Clearing first makes a repeated Populate replace the rows instead of appending to them.
        dgResponsaveis.Clear()
        If responsaveis IsNot Nothing AndAlso responsaveis.Any() Then
            For Each responsavel In responsaveis
                AddResponsavel(responsavel)
            Next
        End If
    End Sub
    Public Function GetResponsaveis() As List(Of DTOElemento)
        ' Rows with no tag are skipped, so the result holds only tagged elements.
        Return dgResponsaveis.Rows.GetTags(Of DTOElemento).Where(Function(x) x IsNot Nothing).ToList()
    End Function

    Private Sub btnAddElemento_Click(sender As Object, e As EventArgs) Handles btnAddElemento.Click
        Me.ctxMenuAddResponsaveis.Show(btnAddElemento, New Drawing.Point(20, 20))
    End Sub

    Private Sub miAddResp_Livre_Click(sender As Object, e As EventArgs) Handles miAddResp_Livre.Click
        ShowAddResponsavel(True)
    End Sub
    Private Sub miAddResp_Lista_Click(sender As Object, e As EventArgs) Handles miAddResp_Lista.Click
        ShowAddResponsavel(False)
    End Sub
    Private Sub miAddResp_ProfsTurma_Click(sender As Object, e As EventArgs) Handles miAddResp_ProfsTurma.Click
        AddConselhoTurma()
    End Sub

    Private Sub ShowAddResponsavel(livre As Boolean)
        If _isReadOnly Then
            Return
        End If

        Dim view As New EnsinoBasico.JOutroElementoAtas
        ' Starts from an empty element with id 0, and the menu item's flag decides the dialog
        ' mode.
        view.PopulateForm(New DTOElemento(0, "", ""), livre, True, "Função", "<Escolher>")
        ' The validator returns an error message, and an empty string means the element is
        ' accepted.
        view.OnValidatingElemento = Function(e) ValidaResponsavel(e)
        view.OnSave = AddressOf AddResponsavelWithDirtyChanged
        view.Text = "Adicionar responsável"
        view.ShowDialog()
    End Sub

    ''' <summary>
    ''' Wired as the dialog's save callback, so only user additions mark the control dirty.
    ''' </summary>
    Private Sub AddResponsavelWithDirtyChanged(elemento As DTOElemento)
        AddResponsavel(elemento)
        RaiseDirtyChanged()
    End Sub
    Private Sub AddResponsavel(elemento As DTOElemento)
        Dim rowIndex = dgResponsaveis.Rows.Add(elemento.NomeElemento, elemento.NomeDisciplina)
        dgResponsaveis.Rows(rowIndex).Tag = elemento
        dgResponsaveis.Focus()
    End Sub
    Private Function ValidaResponsavel(elemento As DTOElemento) As String
        Dim tags = dgResponsaveis.Rows.GetTags(Of DTOElemento)
        ' Free elements skip the check. Otherwise the same FK_Utilizador with the same
        ' NomeDisciplina is rejected: user 12 as "Docente" twice fails, but 12 as "Diretor de
        ' turma" plus 12 as "Docente" passes.
        If Not elemento.ElementoLivre AndAlso tags.Any(Function(x) x.FK_Utilizador = elemento.FK_Utilizador AndAlso x.NomeDisciplina = elemento.NomeDisciplina) Then
            Return "Já existe um responsável com os mesmos dados"
        Else
            Return ""
        End If
    End Function
    Private Sub RaiseDirtyChanged()
        If _onDirtyChanged IsNot Nothing Then
            _onDirtyChanged()
        End If
    End Sub
    Private _isReadOnly As Boolean = False
    Private _idMatricula As Int32
    Private _app As AppItem
    Private _idTurma As Integer
    Private Sub dgResponsaveis_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgResponsaveis.CellClick
        ' Clicks are ignored when read-only or outside the delete column.
        If Me.dgResponsaveis.SkipCellClick(e) OrElse
            _isReadOnly OrElse
            e.ColumnIndex <> colDelete.Index Then
            Return
        End If

        dgResponsaveis.Rows.RemoveAt(e.RowIndex)
        RaiseDirtyChanged()
    End Sub

    Private Sub AddConselhoTurma()
        Dim diretorTurma = DL54_Service_PorAplicacao.GetIdNomeProfessorDT(_app, _idTurma)
        Dim profsEmAula = DL54_Service_PorAplicacao.GetProfessoresMatricula(_app, _idMatricula)

        ' The director row is always added first.
        AddResponsavel(New DTOElemento(diretorTurma.Item1, diretorTurma.Item2, "Diretor de turma"))
        For Each kvp In profsEmAula
            ' Keys of zero or less are skipped, and so is the director. For example, director 7
            ' with teachers 7, 9 and 0 yields only 7 as director and 9 as "Docente".
            If kvp.Key > 0 AndAlso
                    kvp.Key <> diretorTurma.Item1 Then
                AddResponsavel(New DTOElemento(kvp.Key, kvp.Value, "Docente"))
            End If
        Next

        ' The callback is raised once for the whole batch.
        RaiseDirtyChanged()
    End Sub

End Class
