' The module imports this namespace for the dictionary extensions, which are in
' InovarMais.Core.Extensions.
Namespace InovarMais.Core.Extensions.Collections
    Friend NotInheritable Class CollectionsNamespacePlaceholder
    End Class
End Namespace
