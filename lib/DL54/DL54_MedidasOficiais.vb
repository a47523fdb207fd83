Namespace DL54

    ''' <summary>
    ''' The measures of Decreto-Lei 54/2018 (universal art. 8, selective art. 9, additional art. 10),
    ''' with the official sections and sub-measures of the curricular accommodations (art. 2 a) and
    ''' the adaptations of the assessment process, art. 28). Each has a code that stays the same
    ''' every year, by which the rest of the module finds it (selective and additional measures
    ''' require an RTP, art. 21.º).
    ''' </summary>
    Public NotInheritable Class DL54_MedidasOficiais

        ''' <summary>
        ''' The private constructor leaves the class usable only through its constants and shared
        ''' functions.
        ''' </summary>
        Private Sub New()
        End Sub

        ' Universais (art. 8.º, n.º 2)
        Public Const DiferenciacaoPedagogica As String = "U_DIFERENCIACAO_PEDAGOGICA"
        ''' <summary>
        ''' This is the only measure that GetDefinicoes gives sections, so every official
        ''' sub-measure belongs to it.
        ''' </summary>
        Public Const AcomodacoesCurriculares As String = "U_ACOMODACOES_CURRICULARES"
        Public Const EnriquecimentoCurricular As String = "U_ENRIQUECIMENTO_CURRICULAR"
        Public Const ComportamentoProSocial As String = "U_COMPORTAMENTO_PRO_SOCIAL"
        Public Const IntervencaoPequenosGrupos As String = "U_INTERVENCAO_PEQUENOS_GRUPOS"
        ' Seletivas (art. 9.º, n.º 4)
        Public Const PercursosCurricularesDiferenciados As String = "S_PERCURSOS_DIFERENCIADOS"
        ''' <summary>
        ''' The U_, S_ and A_ prefixes only mirror the category; each measure's category is set by
        ''' the IdCategoria argument in GetDefinicoes.
        ''' </summary>
        Public Const AdaptacoesNaoSignificativas As String = "S_ADAPTACOES_NAO_SIGNIFICATIVAS"
        Public Const ApoioPsicopedagogico As String = "S_APOIO_PSICOPEDAGOGICO"
        Public Const AntecipacaoReforcoAprendizagens As String = "S_ANTECIPACAO_REFORCO"
        Public Const ApoioTutorial As String = "S_APOIO_TUTORIAL"
        ' Adicionais (art. 10.º, n.º 4)
        Public Const FrequenciaPorDisciplinas As String = "A_FREQUENCIA_POR_DISCIPLINAS"
        ''' <summary>Requires a PEI (art. 24.º).</summary>
        Public Const AdaptacoesSignificativas As String = "A_ADAPTACOES_SIGNIFICATIVAS"
        ''' <summary>Requires a PIT (art. 25.º).</summary>
        Public Const PlanoIndividualTransicao As String = "A_PLANO_INDIVIDUAL_TRANSICAO"
        ''' <summary>
        ''' Like every measure except AcomodacoesCurriculares, these two have no sections or
        ''' sub-measures.
        ''' </summary>
        Public Const EnsinoEstruturado As String = "A_ENSINO_ESTRUTURADO"
        Public Const AutonomiaPessoalSocial As String = "A_AUTONOMIA_PESSOAL_SOCIAL"

        ''' <summary>An official row: code, category (measures) and description.</summary>
        Public Class Definicao
            ''' <summary>
            ''' For a measure, one of the constants above; for a section, its SEC_ code; for a
            ''' sub-measure, the section code, "_" and its 1-based position, e.g.
            ''' "SEC_ACOMODACOES_1".
            ''' </summary>
            Public Property Codigo As String
            ''' <summary>
            ''' Only M sets this, so sections and sub-measures keep 0.
            ''' </summary>
            Public Property IdCategoria As Integer
            Public Property Descricao As String
            ''' <summary>Sections of a measure's sub-measures, each with its sub-measures.</summary>
            Public Property Seccoes As New List(Of Definicao)
            ''' <summary>
            ''' Only S fills this, on sections; measures and sub-measures leave it empty, never
            ''' Nothing.
            ''' </summary>
            Public Property SubMedidas As New List(Of Definicao)
        End Class

        ''' <summary>
        ''' The ParamArray becomes a list, so a measure given no sections gets an empty Seccoes.
        ''' </summary>
        Private Shared Function M(codigo As String, idCategoria As Integer, descricao As String, ParamArray seccoes As Definicao()) As Definicao
            Return New Definicao With {.Codigo = codigo, .IdCategoria = idCategoria, .Descricao = descricao, .Seccoes = seccoes.ToList}
        End Function

        ''' <summary>
        ''' Codes come from the position of each description (index i + 1). Adding a description at
        ''' the end keeps the existing codes, but inserting or reordering renumbers the later ones.
        ''' The import matches official rows of different years by this code, so a renumbered
        ''' sub-measure would map to a different one.
        ''' </summary>
        Private Shared Function S(codigo As String, descricao As String, ParamArray subMedidas As String()) As Definicao
            Return New Definicao With {.Codigo = codigo, .Descricao = descricao,
                .SubMedidas = subMedidas.Select(Function(d, i) New Definicao With {.Codigo = codigo & "_" & (i + 1), .Descricao = d}).ToList}
        End Function

        ''' <summary>The official measures, in their order within each category.</summary>
        Public Shared Function GetDefinicoes() As List(Of Definicao)
            ' These read the Ids of the three categories (1, 2 and 3), so the definitions follow
            ' DL54_Medida_Categoria.
            Dim u = DL54_Medida_Categoria.Universais.Id, sl = DL54_Medida_Categoria.Seletivas.Id, a = DL54_Medida_Categoria.Adicionais.Id
            ' A new list is built on each call, holding fifteen measures, five per category. The
            ' two sections hold 4 and 10 sub-measures, coded _1 to _4 and _1 to _10.
            Return New List(Of Definicao) From {
                M(DiferenciacaoPedagogica, u, "A diferenciação pedagógica"),
                M(AcomodacoesCurriculares, u, "As acomodações curriculares",
                  S("SEC_ACOMODACOES", "Acomodações curriculares",
                    "Diversificação e combinação de métodos e estratégias de ensino",
                    "Utilização de diferentes modalidades e instrumentos de avaliação",
                    "Adaptação de materiais e recursos educativos",
                    "Remoção de barreiras na organização do espaço e do equipamento"),
                  S("SEC_ADAPTACOES_AVALIACAO", "Adaptações ao processo de avaliação",
                    "Diversificação dos instrumentos de recolha de informação",
                    "Enunciados em formatos acessíveis",
                    "Interpretação em LGP",
                    "Utilização de produtos de apoio",
                    "Tempo suplementar para a realização da prova",
                    "Transcrição das respostas",
                    "Leitura de enunciados",
                    "Utilização de sala separada",
                    "Pausas vigiadas",
                    "Código de identificação de cores nos enunciados")),
                M(EnriquecimentoCurricular, u, "O enriquecimento curricular"),
                M(ComportamentoProSocial, u, "A promoção do comportamento pró-social"),
                M(IntervencaoPequenosGrupos, u, "A intervenção com foco académico ou comportamental em pequenos grupos"),
                M(PercursosCurricularesDiferenciados, sl, "Os percursos curriculares diferenciados"),
                M(AdaptacoesNaoSignificativas, sl, "As adaptações curriculares não significativas"),
                M(ApoioPsicopedagogico, sl, "O apoio psicopedagógico"),
                M(AntecipacaoReforcoAprendizagens, sl, "A antecipação e o reforço das aprendizagens"),
                M(ApoioTutorial, sl, "O apoio tutorial"),
                M(FrequenciaPorDisciplinas, a, "A frequência do ano de escolaridade por disciplinas"),
                M(AdaptacoesSignificativas, a, "As adaptações curriculares significativas"),
                M(PlanoIndividualTransicao, a, "O plano individual de transição"),
                M(EnsinoEstruturado, a, "O desenvolvimento de metodologias e estratégias de ensino estruturado"),
                M(AutonomiaPessoalSocial, a, "O desenvolvimento de competências de autonomia pessoal e social")}
        End Function

    End Class

End Namespace
