' Code that imports InovarMais.Core(.Extensions) but not EnsinoBasico writes
' UiExtensions.MoveRowAndSelect(dg, …): this namespace gives that name. Where EnsinoBasico is
' imported too, UiExtensions is the EnsinoBasico module.
Namespace InovarMais.Core.Extensions.UiExtensions

    Public Module UiExtensionsGrid

        ''' <summary>See EnsinoBasico.UiExtensions.MoveRowAndSelect.</summary>
        Public Sub MoveRowAndSelect(dg As Gizmox.WebGUI.Forms.DataGridView, deIndice As Integer, paraIndice As Integer)
            Global.EnsinoBasico.UiExtensions.MoveRowAndSelect(dg, deIndice, paraIndice)
        End Sub

    End Module

End Namespace
