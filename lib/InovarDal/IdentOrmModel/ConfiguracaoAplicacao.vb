Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace InovarDal.IdentOrmModel

    ''' <summary>Application settings.</summary>
    Public Class ConfiguracaoAplicacao
        ''' <summary>Teachers of a student's class may also see the RTP, PEI and PIT.</summary>
        <XmlAttribute, DefaultValue(False)> Public Property DL54ConselhoTurmaRTP As Boolean
        ''' <summary>Class numbers follow the process numbers (class lists are then sorted by name).</summary>
        <XmlAttribute, DefaultValue(False)> Public Property NumPautaTurmaProcesso As Boolean
    End Class

End Namespace
