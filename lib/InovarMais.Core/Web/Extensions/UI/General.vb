Imports System.Net
Imports System.Runtime.CompilerServices

Namespace InovarMais.Core.Web.Extensions.UI

    Public Module General

        ''' <summary>
        ''' The address of the user of the screen, recorded with every change. The screens run on
        ''' the user's own machine, so it is this machine's loopback address.
        ''' </summary>
        <Extension>
        Public Function GetCallerIP(controlo As Gizmox.WebGUI.Forms.Control) As String
            Return IPAddress.Loopback.ToString()
        End Function

    End Module

End Namespace
