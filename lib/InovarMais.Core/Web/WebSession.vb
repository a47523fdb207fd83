Imports System.IO

Namespace InovarMais.Core.Web

    ''' <summary>The running session: its id (set by the start) and its message bus.</summary>
    Public NotInheritable Class WebSession
        Private Sub New()
        End Sub

        Public Shared Property Id As String = Guid.NewGuid().ToString("N")

        Public Shared ReadOnly Property Bus As New Global.InovarMais.Core.Bus.MessageBus()
    End Class

    ''' <summary>Where files sent to the user are written (a setting of the start), and the last one written.</summary>
    Public NotInheritable Class FileDownloads
        Private Sub New()
        End Sub

        Public Shared Property Folder As String = Path.Combine(Path.GetTempPath(), "downloads")

        Public Shared Property LastPath As String

        Public Shared Function Save(data As Byte(), fileName As String) As String
            Directory.CreateDirectory(Folder)
            Dim target = Path.Combine(Folder, fileName)
            File.WriteAllBytes(target, data)
            LastPath = target
            Return target
        End Function
    End Class

End Namespace
