Imports System.IO
Imports System.Text
Imports System.Xml.Serialization

Namespace InovarDal

    ''' <summary>
    ''' The school's data: every table is a typed list in one XML file, read whole by Open and
    ''' written whole by Save. The start (or a test) opens the file before anything reads it.
    ''' </summary>
    Public NotInheritable Class Store

        Private Shared ReadOnly _serializer As New XmlSerializer(GetType(DadosEscola))

        Private Sub New()
        End Sub

        ''' <summary>The path of the data file given to Open.</summary>
        Public Shared ReadOnly Property Caminho As String

        ''' <summary>The tables as loaded from the file (Nothing until Open).</summary>
        Public Shared ReadOnly Property Dados As DadosEscola

        Public Shared Sub Open(caminho As String)
            Using f = File.OpenRead(caminho)
                _Dados = CType(_serializer.Deserialize(f), DadosEscola)
            End Using
            _Caminho = caminho
        End Sub

        ''' <summary>Writes every table back to the file; called after each change.</summary>
        Public Shared Sub Save()
            Dim ns As New XmlSerializerNamespaces
            ns.Add("", "")
            Using w As New StreamWriter(_Caminho, False, New UTF8Encoding(False))
                _serializer.Serialize(w, _Dados, ns)
            End Using
        End Sub

        ''' <summary>
        ''' The next free id of a table. Ids are never given twice: the last one handed out is kept
        ''' (per entity type) in the file's Sequencias, so deleted rows do not free their ids.
        ''' </summary>
        Public Shared Function NextId(Of T)(tabela As IEnumerable(Of T), id As Func(Of T, Integer)) As Integer
            Dim nome = GetType(T).Name
            Dim seq = _Dados.Sequencias.FirstOrDefault(Function(s) s.Tabela = nome)
            If seq Is Nothing Then
                seq = New Sequencia With {.Tabela = nome}
                _Dados.Sequencias.Add(seq)
            End If
            seq.Ultimo = Math.Max(seq.Ultimo, If(tabela.Any, tabela.Max(id), 0)) + 1
            Return seq.Ultimo
        End Function

    End Class

    ''' <summary>The last id handed out for one table.</summary>
    Public Class Sequencia
        <XmlAttribute> Public Property Tabela As String
        <XmlAttribute> Public Property Ultimo As Integer
    End Class

End Namespace
