Namespace DL54

    ''' <summary>A support measure of a school year, or a sub-measure ("acomodação") of one.</summary>
    Public Class DL54_Medida

        ''' <summary>A new (sub-)measure of the year, active.</summary>
        Public Sub New(anoLetivo As Integer, idMedidaParent As Integer)
            Me.AnoLetivo = anoLetivo
            Me.IdMedidaParent = idMedidaParent
            Me.Ativa = True
        End Sub

        ''' <summary>0 until saved.</summary>
        Public Property Id As Integer
        Public Property AnoLetivo As Integer
        ''' <summary>0 for a measure; the measure's Id for a sub-measure.</summary>
        Public Property IdMedidaParent As Integer
        ''' <summary>A measure's category (DL54_Medida_Categoria) or a sub-measure's section.</summary>
        Public Property Categoria As DL54_Categoria
        Public Property Descricao As String = ""
        ''' <summary>1-based within the category or section.</summary>
        Public Property Ordem As Integer
        Public Property Ativa As Boolean
        Public Property Oficial As Boolean
        Public Property DisponivelDocentes As Boolean
        ''' <summary>The code of an official row (DL54_MedidasOficiais), Nothing for the school's own.</summary>
        Public Property CodigoOficial As String

    End Class

    ''' <summary>A category of measures, or a section of a measure's sub-measures.</summary>
    Public Class DL54_Categoria

        ''' <summary>A new section of the measure's sub-measures.</summary>
        Public Sub New(anoLetivo As Integer, idMedidaParent As Integer)
            Me.New(0, "", True, False, 0, anoLetivo, idMedidaParent)
        End Sub

        Public Sub New(id As Integer, descricao As String, ativa As Boolean, oficial As Boolean, ordem As Integer, anoLetivo As Integer, idMedidaParent As Integer)
            Me.Id = id
            Me.Descricao = descricao
            Me.Ativa = ativa
            Me.Oficial = oficial
            Me.Ordem = ordem
            Me.AnoLetivo = anoLetivo
            Me.IdMedidaParent = idMedidaParent
        End Sub

        Public Property Id As Integer
        ''' <summary>"" for the hidden section of sub-measures without one.</summary>
        Public Property Descricao As String = ""
        Public Property Ordem As Integer
        Public Property Ativa As Boolean
        Public Property Oficial As Boolean
        Public Property AnoLetivo As Integer
        Public Property IdMedidaParent As Integer

        Public Shared ReadOnly Property Universais As DL54_Categoria
            Get
                Return DL54_Medida_Categoria.Universais
            End Get
        End Property

        Public Shared ReadOnly Property Seletivas As DL54_Categoria
            Get
                Return DL54_Medida_Categoria.Seletivas
            End Get
        End Property

        Public Shared ReadOnly Property Adicionais As DL54_Categoria
            Get
                Return DL54_Medida_Categoria.Adicionais
            End Get
        End Property

    End Class

    ''' <summary>The three categories of measures of Decreto-Lei 54/2018 (art. 8 to 10).</summary>
    Public Class DL54_Medida_Categoria
        Inherits DL54_Categoria

        Private Sub New(id As Integer, descricao As String, descricaoPlural As String)
            MyBase.New(id, descricao, True, True, id, 0, 0)
            Me.DescricaoPlural = descricaoPlural
        End Sub

        Public ReadOnly Property DescricaoPlural As String

        Public Shared Shadows ReadOnly Property Universais As New DL54_Medida_Categoria(1, "Universal", "Universais")
        Public Shared Shadows ReadOnly Property Seletivas As New DL54_Medida_Categoria(2, "Seletiva", "Seletivas")
        Public Shared Shadows ReadOnly Property Adicionais As New DL54_Medida_Categoria(3, "Adicional", "Adicionais")

        Public Shared Function GetAll() As List(Of DL54_Categoria)
            Return New List(Of DL54_Categoria) From {Universais, Seletivas, Adicionais}
        End Function

        ''' <summary>The category with this Id; Nothing for any other.</summary>
        Public Shared Function FromID(id As Integer) As DL54_Medida_Categoria
            Return GetAll().Cast(Of DL54_Medida_Categoria).FirstOrDefault(Function(x) x.Id = id)
        End Function

    End Class

End Namespace
