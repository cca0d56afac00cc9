'A WebClient that carries the refresco flag of a request to its completion handler.
Public Class TagWebClient
    Inherits System.Net.WebClient

    Public refresco As Boolean
End Class
