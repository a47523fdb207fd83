' The module imports this namespace without using a type from it.
Namespace EnsinoBasico.MessageForms
    Friend NotInheritable Class MessageFormsNamespacePlaceholder
    End Class
End Namespace
