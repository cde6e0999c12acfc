' Item subtype adding no members, named in Item's XmlInclude.
Option Strict On
Option Explicit On
Option Infer Off
Namespace NModels.NItems
Public Class Web
    Inherits Item
End Class
End Namespace
