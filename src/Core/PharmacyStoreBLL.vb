Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' The pharmacy store's business logic; the registration page creates one and calls nothing on it.
    ''' </summary>
    Public Class PharmacyStoreBLL
    End Class
End Namespace
