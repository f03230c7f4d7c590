' Stand-in for the licence-key component. It accepts no key: whatever KeyCode is set, the serial,
' product and option values are zero and there is no expiry date. No key is ever made for it.
Public Class LicKey
    Public Property KeyCode As String

    Public ReadOnly Property SerialNo As Integer
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property ProductID As Integer
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property OptValue As Integer
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property ExpDate As Date
        Get
            Return Date.MinValue
        End Get
    End Property
End Class
