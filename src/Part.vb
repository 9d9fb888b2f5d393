''' <summary>
''' A length of material: a piece of stock, a part cut from it, or a part left unassigned.
''' </summary>
Public Class Part
    Private m_PartNumber As String
    Private m_Length As Double

    Public Property PartNumber() As String
        Get
            Return m_PartNumber
        End Get
        Set(ByVal Value As String)
            m_PartNumber = Value
        End Set
    End Property

    Public Property Length() As Double
        Get
            Return m_Length
        End Get
        Set(ByVal Value As Double)
            m_Length = Value
        End Set
    End Property
End Class
