''' <summary>
''' A project: what is cut, from what material, with which settings, and its cutting solution. The
''' project file is this class written by XmlSerializer.
''' </summary>
Public Class LengthWiseProject
    Private m_ProjectName As String
    Private m_Notes As String
    Private m_MaterialName As String
    Private m_LengthUnits As String
    ''' <summary>
    ''' Settings and Solution start as new, empty objects, so a project made in code, or read from a
    ''' file without those elements, still has settings to read and a solution with empty lists
    ''' instead of Nothing.
    ''' </summary>
    Private m_Settings As New CutSettings
    Private m_Solution As New Result

    Public Property ProjectName() As String
        Get
            Return m_ProjectName
        End Get
        Set(ByVal Value As String)
            m_ProjectName = Value
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return m_Notes
        End Get
        Set(ByVal Value As String)
            m_Notes = Value
        End Set
    End Property

    Public Property MaterialName() As String
        Get
            Return m_MaterialName
        End Get
        Set(ByVal Value As String)
            m_MaterialName = Value
        End Set
    End Property

    ''' <summary>
    ''' The reports print these units after each length, so a part of 30.5 with units "in" shows as
    ''' "30.5 in"; if the units are Nothing, VB's &amp; treats them as an empty string.
    ''' </summary>
    Public Property LengthUnits() As String
        Get
            Return m_LengthUnits
        End Get
        Set(ByVal Value As String)
            m_LengthUnits = Value
        End Set
    End Property

    Public Property Settings() As CutSettings
        Get
            Return m_Settings
        End Get
        Set(ByVal Value As CutSettings)
            m_Settings = Value
        End Set
    End Property

    Public Property Solution() As Result
        Get
            Return m_Solution
        End Get
        Set(ByVal Value As Result)
            m_Solution = Value
        End Set
    End Property
End Class
