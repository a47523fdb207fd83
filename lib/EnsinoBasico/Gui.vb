Imports System.Runtime.CompilerServices
Imports Gizmox.WebGUI.Forms

Namespace EnsinoBasico

    Public Module Gui

        ''' <summary>
        ''' Binds the combo to the items, showing membroTexto and giving membroValor as the value
        ''' (note the order: text first). Nothing is chosen for the caller beyond what binding does.
        ''' </summary>
        <Extension>
        Public Sub FillCombo(Of T)(cmb As ComboBox, itens As IEnumerable(Of T), membroTexto As String, membroValor As String)
            Ligar(cmb, itens.ToList(), membroValor, membroTexto)
        End Sub

        ''' <summary>The same for a DataTable or DataView.</summary>
        <Extension>
        Public Sub FillCombo(cmb As ComboBox, itens As Object, membroTexto As String, membroValor As String)
            Ligar(cmb, itens, membroValor, membroTexto)
        End Sub

        ''' <summary>Binds a combo box: the members are set before the source, so the values are the members' from the start.</summary>
        Friend Sub Ligar(cmb As ComboBox, origem As Object, membroValor As String, membroTexto As String)
            cmb.DataSource = Nothing
            cmb.DisplayMember = membroTexto
            cmb.ValueMember = membroValor
            cmb.DataSource = origem
        End Sub

    End Module

End Namespace
