''' <summary>
''' The parts cut from one piece of stock, cut this way from Quantity pieces of that stock.
''' </summary>
Public Class CutPattern
    Private m_Stock As Part
    Private m_Quantity As Integer = 1
    Private m_Parts As New List(Of Part)

    Public Property Stock() As Part
        Get
            Return m_Stock
        End Get
        Set(ByVal Value As Part)
            m_Stock = Value
        End Set
    End Property

    Public Property Quantity() As Integer
        Get
            Return m_Quantity
        End Get
        Set(ByVal Value As Integer)
            m_Quantity = Value
        End Set
    End Property

    Public Property Parts() As List(Of Part)
        Get
            Return m_Parts
        End Get
        Set(ByVal Value As List(Of Part))
            m_Parts = Value
        End Set
    End Property

    ''' <summary>
    ''' The stock length less the lengths of the parts cut from one piece.
    ''' </summary>
    Public ReadOnly Property WasteLength() As Double
        Get
            Return m_Stock.Length - m_Parts.Sum(Function(P) P.Length)
        End Get
    End Property
End Class
