Imports wellevex.Client

Partial Public Class AdminAPI
    Inherits ClientAPI

End Class
