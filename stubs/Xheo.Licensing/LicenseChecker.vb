' Stand-in for the Xheo licensing library, which cannot be had. It holds only what Garleno calls
' (New, Source, Dispose), and it always refuses: no key, setting or date makes a licence valid.

''' <summary>The licence check: creating it validates the licence, and here that always fails.</summary>
Public Class LicenseChecker
    Implements IDisposable

    Public Sub New()
        Throw New LicenseException("No valid licence is installed.")
    End Sub

    ''' <summary>Where the licence came from, passed on with uploads.</summary>
    Public ReadOnly Property Source As String
        Get
            Return String.Empty
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class

''' <summary>Raised when no valid licence is found.</summary>
Public Class LicenseException
    Inherits Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class
