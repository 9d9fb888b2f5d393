' Holds the tuning values used when cutting stock: three weighting factors that default to 1, plus
' a cut width and a minimum offcut length that default to 0. The class is serializable, and Clone
' makes a copy by creating a fresh instance and letting CopyTo overwrite every setting.
Option Explicit On 

Imports System.Xml.Serialization

<Serializable()> _
Public Class CutSettings
    Implements ICloneable
    Private m_wasteFactor As Double = 1
    Private m_groupingFactor As Double = 1
    Private m_preferredFactor As Double = 1
    ''' <summary>
    ''' OptionalField allows serialized data that lacks this field to still load, and the field is
    ''' then left at zero. The same applies to m_MinOffCut.
    ''' </summary>
    <Runtime.Serialization.OptionalField()> Private m_CutWidth As Double = 0
    <Runtime.Serialization.OptionalField()> Private m_MinOffCut As Double = 0

    Public Property MinOffCutLength() As Double
        Get
            Return m_MinOffCut
        End Get
        Set(ByVal Value As Double)
            m_MinOffCut = Value
        End Set
    End Property


    Public Property CutWidth() As Double
        Get
            Return m_CutWidth
        End Get
        Set(ByVal Value As Double)
            m_CutWidth = Value
        End Set
    End Property

    Public Property GroupingFactor() As Double
        Get
            Return m_groupingFactor
        End Get
        Set(ByVal Value As Double)
            m_groupingFactor = Value
        End Set
    End Property

    Public Property PreferredFactor() As Double
        Get
            Return m_preferredFactor
        End Get
        Set(ByVal Value As Double)
            m_preferredFactor = Value
        End Set
    End Property

    Public Property WasteFactor() As Double
        Get
            Return m_wasteFactor
        End Get
        Set(ByVal Value As Double)
            m_wasteFactor = Value
        End Set
    End Property

    ''' <summary>
    ''' All five settings are Doubles, so the copy shares nothing with the original.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim Copy As New CutSettings
        CopyTo(Copy)
        Return Copy
    End Function

    ''' <summary>
    ''' Writes every setting onto Target, which must not be Nothing.
    ''' </summary>
    Public Sub CopyTo(ByVal Target As CutSettings)
        ' Assigning through the properties rather than the fields means that any logic added to
        ' the setters also applies when copying.
        With Target
            .GroupingFactor = m_groupingFactor
            .PreferredFactor = m_preferredFactor
            .WasteFactor = m_wasteFactor
            .CutWidth = m_CutWidth
            .MinOffCutLength = m_MinOffCut
        End With
    End Sub

End Class
