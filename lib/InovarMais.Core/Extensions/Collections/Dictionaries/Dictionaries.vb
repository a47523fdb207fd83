' The module imports this namespace for the dictionary extensions, which are in
' InovarMais.Core.Extensions.
Namespace InovarMais.Core.Extensions.Collections.Dictionaries
    Friend NotInheritable Class DictionariesNamespacePlaceholder
    End Class
End Namespace
