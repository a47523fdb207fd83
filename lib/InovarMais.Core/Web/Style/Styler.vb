Imports System.Runtime.CompilerServices
Imports SWF = System.Windows.Forms

Namespace InovarMais.Core.Web.Style

    ''' <summary>
    ''' Applies a control's skin (its CustomTemplate). The stand-in UI keeps CustomTemplate as a
    ''' stored value and draws no skins, so applying one only repaints the control.
    ''' </summary>
    Public NotInheritable Class Styler

        Private Sub New()
        End Sub

        ''' <summary>Applies the control's CustomTemplate now (for a control built at run time).</summary>
        Public Shared Sub ForceApply(controlo As Gizmox.WebGUI.Forms.Control)
            Dim c = TryCast(controlo, SWF.Control)
            If c IsNot Nothing Then c.Invalidate(True)
        End Sub

        ''' <summary>The control's CustomTemplate; Nothing for a control without one.</summary>
        Friend Shared Function GetCustomTemplate(controlo As Object) As String
            Dim p = controlo.GetType().GetProperty("CustomTemplate", GetType(String))
            Return If(p Is Nothing, Nothing, CStr(p.GetValue(controlo)))
        End Function

        ''' <summary>Sets the control's CustomTemplate, if it has one.</summary>
        Friend Shared Sub SetCustomTemplate(controlo As Object, template As String)
            Dim p = controlo.GetType().GetProperty("CustomTemplate", GetType(String))
            If p IsNot Nothing Then p.SetValue(controlo, template)
        End Sub

    End Class

    Public Module StylerExtensions

        ''' <summary>Same as Styler.ForceApply.</summary>
        <Extension>
        Public Sub ForceApply(controlo As Gizmox.WebGUI.Forms.Control)
            Styler.ForceApply(controlo)
        End Sub

    End Module

End Namespace
