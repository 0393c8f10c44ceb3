' Stores one piece of text in five languages and picks the one matching the UI culture, falling
' back to the English entry when the culture is not listed or its entry is empty. The culture is
' read once, when the class is first used, so later culture changes are not seen.
Imports System.Threading

<Serializable()>
Public Class Tooltip
    Private m_StringList() As String = {"", "", "", "", ""}

    ''' <summary>
    ''' Order must match the slots used by the en, it, de, fr and es properties.
    ''' </summary>
    Private m_Languages() As String = {"en", "it", "de", "fr", "es"}

    <NonSerialized()>
    Private Shared cultureName As String = Thread.CurrentThread.CurrentUICulture.Name.PadRight(2)

    Public ReadOnly Property Text As String
        Get
            ' For example "de-DE" gives "de" and index 2, the slot the de property fills.
            Dim index As Integer = Array.IndexOf(m_Languages, cultureName.Substring(0, 2))
            If (index >= 0) AndAlso (index < m_Languages.Length) Then
                If String.IsNullOrEmpty(m_StringList(index)) Then
                    Return m_StringList(0)
                Else
                    Return m_StringList(index)
                End If
            Else
                Return m_StringList(0)
            End If
        End Get
    End Property

    Public Property en As String
        Get
            Return m_StringList(0)
        End Get
        Set(ByVal value As String)
            m_StringList(0) = value
        End Set
    End Property

    Public Property it As String
        Get
            Return m_StringList(1)
        End Get
        Set(ByVal value As String)
            m_StringList(1) = value
        End Set
    End Property

    Public Property de As String
        Get
            Return m_StringList(2)
        End Get
        Set(ByVal value As String)
            m_StringList(2) = value
        End Set
    End Property

    Public Property fr As String
        Get
            Return m_StringList(3)
        End Get
        Set(ByVal value As String)
            m_StringList(3) = value
        End Set
    End Property

    Public Property es As String
        Get
            Return m_StringList(4)
        End Get
        Set(ByVal value As String)
            m_StringList(4) = value
        End Set
    End Property
End Class
