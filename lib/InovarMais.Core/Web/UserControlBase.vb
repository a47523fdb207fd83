Imports InovarMais.Core.Bus
Imports InovarMais.Core.Shared

Namespace InovarMais.Core.Web

    ''' <summary>Base of the application's screens and panels.</summary>
    Public Class UserControlBase
        Inherits Gizmox.WebGUI.Forms.UserControl

        Public ReadOnly Property SessionId As String
            Get
                Return WebSession.Id
            End Get
        End Property

        Public ReadOnly Property Bus As MessageBus
            Get
                Return WebSession.Bus
            End Get
        End Property

        Public ReadOnly Property IsInDesignMode As Boolean
            Get
                Return DesignMode
            End Get
        End Property

        ''' <summary>The address of the user (Extensions.UI.General.GetCallerIP), also as GetCallerIP(Me) inside a screen.</summary>
        Public Function GetCallerIP(controlo As Gizmox.WebGUI.Forms.Control) As String
            Return Extensions.UI.General.GetCallerIP(controlo)
        End Function

        ''' <summary>Sends a file to the user: it is written to the downloads folder.</summary>
        Public Sub SendFile(data As Byte(), fileName As String, Optional contentType As DownloadContentType = DownloadContentType.Excel)
            FileDownloads.Save(data, fileName)
        End Sub
    End Class

End Namespace
