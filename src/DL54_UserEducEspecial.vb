' Lets the user pick a special-education user from a combo box and tells the host control about
' edits through a callback. Populate must run first: it stores the read-only flag and callback,
' fills the combo, sets the initial selection and only then wires the change handler.
' GetIdUtilizadorEducacaoEspecial reads the selection back and treats the placeholder key 0 as no
' selection.
Option Strict On
Imports System.Collections.Generic
Imports System.Linq
Imports Gizmox.WebGUI.Forms
Imports EnsinoBasico

Public Class DL54_UserEducEspecial
    Inherits InovarMais.Core.Web.UserControlBase

    Private _onDirtyChanged As Action
    Private _isReadOnly As Boolean = False

    Public Sub Populate(idUtilizadorEducEspecial As Integer?, isReadonly As Boolean, onDirtyChanged As Action)
        _isReadOnly = isReadonly
        _onDirtyChanged = onDirtyChanged
        Dim utilizadores = New Dictionary(Of Integer, String)
        ' Key 0 is the placeholder entry, which GetIdUtilizadorEducacaoEspecial maps back to
        ' Nothing.
        utilizadores.Add(0, "<Escolher>")
        UiExtensions.Merge(utilizadores, DL54_EquipaEMAEIService.GetUtilizadoresEducacaoEspecial())
        ' Detaching first means filling and preselecting the combo don't raise the dirty callback,
        ' and repeated Populate calls never attach the handler twice.
        RemoveHandler cbmUserEducEspecial.SelectedValueChanged, AddressOf Me.cbmUserEducEspecial_SelectedValueChanged
        Gui.FillCombo(cbmUserEducEspecial, utilizadores.ToList(), "Value", "Key")
        ' An id that isn't in the list leaves the combo's default selection as it is.
        If idUtilizadorEducEspecial.HasValue AndAlso utilizadores.ContainsKey(idUtilizadorEducEspecial.Value) Then
            cbmUserEducEspecial.SelectedValue = idUtilizadorEducEspecial.Value
        End If
        cbmUserEducEspecial.Enabled = Not isReadonly
        ' In read-only mode the handler stays detached, so the callback is never raised.
        If Not isReadonly Then
            AddHandler cbmUserEducEspecial.SelectedValueChanged, AddressOf Me.cbmUserEducEspecial_SelectedValueChanged
        End If
    End Sub

    Public Function GetIdUtilizadorEducacaoEspecial() As Integer?
        If cbmUserEducEspecial.SelectedValue Is Nothing Then
            Return Nothing
        End If
        Dim id As Integer = New InovarServices.GLOBAL_.UtilService().CInteger(cbmUserEducEspecial.SelectedValue.ToString())
        ' For example, the placeholder value 0 returns Nothing, and a selected value of 17 returns
        ' 17.
        If id = 0 Then
            Return Nothing
        Else
            Return id
        End If
    End Function

    Private Sub cbmUserEducEspecial_SelectedValueChanged(sender As Object, e As EventArgs)
        RaiseDirtyChanged()
    End Sub

    Private Sub RaiseDirtyChanged()
        If _onDirtyChanged IsNot Nothing Then _onDirtyChanged.Invoke()
    End Sub

End Class
