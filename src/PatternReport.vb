''' <summary>
''' Prints one Detail section per part, fed one at a time by FetchData: the parts of a cut pattern,
''' or a solution's unassigned parts.
''' </summary>
Public Class PatternReport
    Inherits DataDynamics.ActiveReports.ActiveReport

    Private m_Parts As List(Of Part)
    Private m_Project As LengthWiseProject

    Sub New(ByVal Pattern As CutPattern, ByVal Project As LengthWiseProject)
        Me.New(Pattern.Parts, Project)
    End Sub

    Sub New(ByVal Parts As List(Of Part), ByVal Project As LengthWiseProject)
        MyBase.New()
        InitializeReport()
        m_Parts = Parts
        m_Project = Project
    End Sub

    Private m_CurrentPart As Part
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private PartNumberTextBox As DataDynamics.ActiveReports.TextBox = Nothing
    Private LengthTextBox As DataDynamics.ActiveReports.TextBox = Nothing

    Public Sub InitializeReport()
        ' Loads the layout from the embedded resource LengthWise.PatternReport.rpx and binds its
        ' controls by their index, as CutReport does.
        Me.LoadLayout(Me.GetType, "LengthWise.PatternReport.rpx")
        Me.Detail = Me.Sections.Item("Detail")
        Me.PartNumberTextBox = Detail.Controls.Item(0)
        Me.LengthTextBox = Detail.Controls.Item(1)
    End Sub

    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        PartNumberTextBox.Text = m_CurrentPart.PartNumber
        LengthTextBox.Text = m_CurrentPart.Length & " " & m_Project.LengthUnits
    End Sub

    Private Sub PatternReport_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.FetchEventArgs) Handles Me.FetchData
        ' idx persists between calls, as in CutReport.FetchData.
        Static idx As Integer = 0
        If idx > m_Parts.Count - 1 Then
            eArgs.EOF = True
        Else
            m_CurrentPart = m_Parts.Item(idx)
        End If
        idx += 1
    End Sub
End Class
