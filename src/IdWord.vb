' Serializable holder that pairs a 16-bit address with a 16-bit value; the setters store any Int16
' without checks, and a new instance starts at address 0 with value 101.
Option Explicit On

<Serializable()> Public Class IdWord

    Private mAddress As Int16
    Private mValue As Int16

    Sub New()
        mAddress = 0
        mValue = 101
    End Sub

    Public Property Address() As Int16
        Get
            Return Me.mAddress
        End Get
        Set(ByVal value As Int16)
            mAddress = value
        End Set
    End Property

    Public Property Value() As Int16
        Get
            Return Me.mValue
        End Get
        Set(ByVal value As Int16)
            Me.mValue = value
        End Set
    End Property

End Class
