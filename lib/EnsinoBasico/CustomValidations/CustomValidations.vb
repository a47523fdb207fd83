' The module imports this namespace without using a type from it.
Namespace EnsinoBasico.CustomValidations
    Friend NotInheritable Class CustomValidationsNamespacePlaceholder
    End Class
End Namespace
