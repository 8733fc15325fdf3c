''' <summary>
''' Stores one name string, exposed unchecked through Name and initially Nothing.
''' </summary>
Public Class Test

    Private m_Name As String

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property
End Class
