' Manages the sections (DL54_Categoria) of one school year and measure: edit, delete, activate,
' reorder and validate them, holding them in an in-memory list. The constructor loads the list
' through DL54_AcomodacoesService and keeps only named entries. Each action changes that list or
' the object first and then persists through the same service with the stored user and ip. Save
' runs CanSave first and reports each successful save through OnAddEdit.
Imports DL54
Imports InovarMais.Core.Extensions
Imports InovarServices
Imports InovarMais.Core

Public Class DL54AcomodacoesSeccoesConfigVM
    Property Categorias As New List(Of DL54_Categoria)
    Property OnAddEdit As Action(Of DL54_Categoria)
    Public Property AnoLetivo As Integer
    Public Property IdMedida As Integer
    Private _user As string
    Private _ip As string

    Public Sub New(anoLetivo As Integer, idMedida As Integer, onAddEdit As Action(Of DL54_Categoria), user As string, ip As string)
        _user = user
        _ip = ip
        Me.OnAddEdit = onAddEdit
        Me.AnoLetivo = anoLetivo
        Me.IdMedida = idMedida

        Categorias = DL54_AcomodacoesService.LoadCategorias( anoLetivo, Me.IdMedida)
        ' Entries with no description are dropped here, so the duplicate check in Existe and the
        ' next-Ordem calculation in Save only see the remaining entries.
        Categorias.RemoveAll(function(x) string.IsNullOrEmpty( x.Descricao))
    End Sub

    Private Function Existe(descricao As String, idToIgnore As Integer) As Boolean
        ' The comparison is exact and case-sensitive. idToIgnore stops the section being edited
        ' from matching itself; a new section with Id 0 excludes only entries whose Id is 0.
        Return Categorias.Any(function(x) x.Descricao = descricao AndAlso Not x.Id = idToIgnore)
    End Function

#Region "Move"
    ''' <summary>
    ''' Swaps Ordem with the section whose Ordem is one lower or one higher. For example, moving up
    ''' from Ordem 3 targets Ordem 2: the neighbour gets 3 and m gets 2. Moving up from Ordem 1
    ''' gives 0 and returns at once. Moving down has no upper bound, but past the last entry no
    ''' match is found and nothing changes.
    ''' </summary>
    Friend Sub Move(moveUp As Boolean, m As DL54_Categoria, rowIndex As Integer, dg As Gizmox.WebGUI.Forms.DataGridView)
        Dim newRowIndex = rowIndex
        Dim newOrdem = 0
        If moveUp Then
            newOrdem = m.Ordem - 1
            If newOrdem <= 0 Then
                Return
            end if
            newRowIndex -= 1
        Else
            newOrdem = m.Ordem + 1
            newRowIndex += 1
        End If

        ' The neighbour is found by Ordem value, not by grid row, so a gap in the Ordem sequence
        ' makes the move a no-op.
        Dim otherCategoria = Categorias.FirstOrDefault(Function(x) x.Ordem = newOrdem)
        If otherCategoria IsNot Nothing Then
            'First we fix the sort. We know wich is the m. We need to do the swap to the "other" object and update both on db.
            otherCategoria.Ordem = m.Ordem
            m.Ordem = newOrdem
            ' Both objects are saved in one call after the in-memory swap, so list, database and
            ' grid agree before the row is moved.
            DL54_AcomodacoesService.UpdateOrdemCategorias( New list(Of DL54_Categoria) ({m, otherCategoria}), _user, _ip)
            'Then we update the grid
            UiExtensions.MoveRowAndSelect(dg, rowIndex, newRowIndex)
        End If
    End Sub
#End Region

#Region "Remove"
    Friend Sub Remove(m As DL54_Categoria)
        DL54_AcomodacoesService.DeleteCategoria( m, True, _user, _ip)
        ' The service call runs first; if it throws, the section stays in the list.
        Categorias.Remove(m)
    End Sub
#End Region

#Region "AtivaStatus"
    Friend Sub ToggleAtivaStatus(m As DL54_Categoria)
        ' The flag is flipped before the call, so the service receives the new state.
        m.Ativa = Not m.Ativa
        DL54_AcomodacoesService.AtivarDesactivarCategoria(m, True, _user, _ip)
    End Sub
#End Region

#Region "IsEmUso"
    Friend Function IsEmUso(id As Integer) As Boolean
        Return DL54_AcomodacoesService.IsCategoriaEmUso(id)
    End Function
#End Region

#Region "Save"
    Private Function CanSave(s As DL54_Categoria, novaDescricao As String) As ValidationResult
        If String.IsNullOrWhiteSpace(novaDescricao) Then
            Return ValidationResult.NotValidResult("Tem de definir a descrição.")
        End If

        If Existe(novaDescricao, s.Id) Then
            Return ValidationResult.NotValidResult("Já existe uma secção com a mesma descrição.")
        End If

        ' Only saved sections (Id > 0) are checked for use. The comparison is between the stored
        ' description and the proposed one, and IsEmUso is only queried when Id > 0.
        If s.Id > 0 AndAlso IsEmUso( s.Id) AndAlso Not ValidateEdicaoDescricao( s.Descricao, novaDescricao) Then
            Return ValidationResult.NotValidResult("Esta secção já está em uso e a sua descrição não pode ser alterada de forma a perder o seu significado.")
        End If

        Return ValidationResult.ValidResult
    End Function

    Friend Function Save(c As DL54_Categoria, novaDescricao As string) As ValidationResult
        Dim canSaveResult = CanSave( c, novaDescricao)
        If Not canSaveResult.IsValid Then
            Return canSaveResult
        End If

        c.Descricao = novaDescricao
        If c.Id =0 Then
            ' For a new section, Ordem is one past the current maximum: entries with Ordem 1, 2
            ' and 5 give 6, and an empty list gives 1.
            c.Ordem = If(Not Categorias.Any, 1, Categorias.Max(Function(x) x.Ordem) +1)
            Categorias.Add( c)
        End If

        ' c now refers to the object returned by the service, and that is what OnAddEdit receives.
        c = DL54_AcomodacoesService.SaveCategoria( c, _user, _ip, True)
        If OnAddEdit Is Nothing = False Then
            OnAddEdit.Invoke( c)
        End If
        Return ValidationResult.ValidResult
    End Function

    ''' <summary>
    ''' Allows the change when either text is blank or both normalize to the same string. Otherwise
    ''' it is allowed only when TextSimilarity.LevenshteinDistance returns at least 0.9.
    ''' </summary>
    Private Function ValidateEdicaoDescricao(first As string, second As string) As Boolean
        If String.IsNullOrWhiteSpace( first) OrElse String.IsNullOrWhiteSpace( second) Then
            Return True
        End If

        Dim firstNormalized = NormalizeText( first)
        Dim secondNormalized = NormalizeText( second)

        If firstNormalized = secondNormalized Then
            Return True
        End If

        Dim similarity = TextSimilarity.LevenshteinDistance(firstNormalized, secondNormalized)
        Return similarity >= 0.9
    End Function

    Private Function NormalizeText(text As String) As String
        ' Lowercases first, then applies StripSpaces, StripAccents and StripParticles in that
        ' order. The comparison above runs on this result, not on the raw text.
        Return text.ToLower.StripSpaces.StripAccents.StripParticles
    End Function

#End Region

End Class
