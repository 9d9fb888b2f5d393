''' <summary>
''' A cutting solution: its cut patterns and the parts that fit on no stock. The totals count each
''' pattern Quantity times.
''' </summary>
Public Class Result
    Private m_CutPatterns As New List(Of CutPattern)
    Private m_UnAssignedParts As New List(Of Part)

    Public Property CutPatterns() As List(Of CutPattern)
        Get
            Return m_CutPatterns
        End Get
        Set(ByVal Value As List(Of CutPattern))
            m_CutPatterns = Value
        End Set
    End Property

    Public Property UnAssignedParts() As List(Of Part)
        Get
            Return m_UnAssignedParts
        End Get
        Set(ByVal Value As List(Of Part))
            m_UnAssignedParts = Value
        End Set
    End Property

    Public ReadOnly Property StockCount() As Integer
        Get
            Return m_CutPatterns.Sum(Function(P) P.Quantity)
        End Get
    End Property

    Public ReadOnly Property StockLength() As Double
        Get
            Return m_CutPatterns.Sum(Function(P) P.Stock.Length * P.Quantity)
        End Get
    End Property

    Public ReadOnly Property TotalPartCount() As Integer
        Get
            Return m_CutPatterns.Sum(Function(P) P.Parts.Count * P.Quantity)
        End Get
    End Property

    Public ReadOnly Property TotalPartLength() As Double
        Get
            Return m_CutPatterns.Sum(Function(P) P.Parts.Sum(Function(Q) Q.Length) * P.Quantity)
        End Get
    End Property

    Public ReadOnly Property WasteLength() As Double
        Get
            Return m_CutPatterns.Sum(Function(P) P.WasteLength * P.Quantity)
        End Get
    End Property

    ''' <summary>
    ''' The waste as a percent of the stock length, 0 when there is no stock.
    ''' </summary>
    Public ReadOnly Property WastePercent() As Double
        Get
            If StockLength = 0 Then Return 0
            Return WasteLength / StockLength * 100
        End Get
    End Property
End Class
