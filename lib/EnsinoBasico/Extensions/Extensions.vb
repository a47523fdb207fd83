' The module imports this namespace without using a type from it.
Namespace EnsinoBasico.Extensions
    Friend NotInheritable Class ExtensionsNamespacePlaceholder
    End Class
End Namespace
