Namespace EnsinoBasico

    ''' <summary>The grid helpers under the name DataGrids (the extensions are in UiExtensions).</summary>
    Public Module DataGrids

        ''' <summary>See UiExtensions.Clear.</summary>
        Public Sub Clear(dg As Gizmox.WebGUI.Forms.DataGridView)
            UiExtensions.Clear(dg)
        End Sub

    End Module

End Namespace
