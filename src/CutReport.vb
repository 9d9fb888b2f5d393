' Builds a printable cut list from a project's solved cutting plan, using a layout loaded from an
' embedded ActiveReports layout resource. The constructor loads that layout and binds each field
' to a section control by position, then stores the project and its solution. The FetchData
' handler steps through the solution's cut patterns one row at a time and leaves the current one
' in m_CurrentPattern. The Detail format handler then reads that field to caption the row and to
' attach a PatternReport subreport. The report header prints project totals, the page header is
' hidden on the first page, and the report footer lists unassigned parts when there are any.
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document


Public Class CutReport
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Taken from Project.Solution when the report is built; the header and footer handlers read
    ''' m_Project.Solution instead.
    ''' </summary>
    Private m_Solution As Result
    Private m_Project As LengthWiseProject

    Sub New(ByVal Project As LengthWiseProject)
        MyBase.New()
        InitializeReport()
        m_Solution = Project.Solution
        m_Project = Project
    End Sub

#Region " Designer Generated Code "


#End Region

    ''' <summary>
    ''' Set by CutReport_FetchData and read by Detail_Format for the same row, so FetchData must run
    ''' before each Detail format.
    ''' </summary>
    Private m_CurrentPattern As CutPattern
    Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader
    Private WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter
    Private WithEvents ReportFooter As DataDynamics.ActiveReports.ReportFooter
    Private Label As DataDynamics.ActiveReports.Label = Nothing
    Private Label1 As DataDynamics.ActiveReports.Label = Nothing
    Private Label2 As DataDynamics.ActiveReports.Label = Nothing
    Private ProjectTextBox As DataDynamics.ActiveReports.TextBox = Nothing
    Private NotesTextBox As DataDynamics.ActiveReports.TextBox = Nothing
    Private Label3 As DataDynamics.ActiveReports.Label = Nothing
    Private DateTextBox As DataDynamics.ActiveReports.TextBox = Nothing
    Private TextBox3 As DataDynamics.ActiveReports.TextBox = Nothing
    Private TextBox4 As DataDynamics.ActiveReports.TextBox = Nothing
    Private Label4 As DataDynamics.ActiveReports.Label = Nothing
    Private Label5 As DataDynamics.ActiveReports.Label = Nothing
    Private Label6 As DataDynamics.ActiveReports.Label = Nothing
    Private StockLengthTextBox As DataDynamics.ActiveReports.TextBox = Nothing
    Private ProjectLengthTextBox As DataDynamics.ActiveReports.TextBox = Nothing
    Private WasteTextBox As DataDynamics.ActiveReports.TextBox = Nothing
    Private NumStockTextBox As DataDynamics.ActiveReports.TextBox = Nothing
    Private NumLengthsTextBox As DataDynamics.ActiveReports.TextBox = Nothing
    Private Label7 As DataDynamics.ActiveReports.Label = Nothing
    Private TextBox10 As DataDynamics.ActiveReports.TextBox = Nothing
    Private Label8 As DataDynamics.ActiveReports.Label = Nothing
    Private Label11 As DataDynamics.ActiveReports.Label = Nothing
    Private MaterialTextBox As DataDynamics.ActiveReports.TextBox = Nothing
    Private Line1 As DataDynamics.ActiveReports.Line = Nothing
    Private lblUnassigned As DataDynamics.ActiveReports.Label = Nothing
    Private UnassignedLengthsTextBox As DataDynamics.ActiveReports.TextBox = Nothing
    Private Label13 As DataDynamics.ActiveReports.Label = Nothing
    Private CutWidthTextBox As DataDynamics.ActiveReports.TextBox = Nothing
    Private Label9 As DataDynamics.ActiveReports.Label = Nothing
    Private Label10 As DataDynamics.ActiveReports.Label = Nothing
    Private ProjectNameTextBox As DataDynamics.ActiveReports.TextBox = Nothing
    Private SubReport As DataDynamics.ActiveReports.SubReport = Nothing
    Private lblStock As DataDynamics.ActiveReports.Label = Nothing
    Private lblFooter As DataDynamics.ActiveReports.Label = Nothing
    Private Line As DataDynamics.ActiveReports.Line = Nothing
    Private DateLabel As DataDynamics.ActiveReports.Label = Nothing
    Private Label12 As DataDynamics.ActiveReports.Label = Nothing
    Private UnassignedLabel As DataDynamics.ActiveReports.Label = Nothing
    Private UnAssignedSubReport As DataDynamics.ActiveReports.SubReport = Nothing

    Public Sub InitializeReport()
        ' Each later cast depends on the control order in the layout resource, so reordering
        ' controls there changes which field gets which control.
        Me.LoadLayout(Me.GetType, "LengthWise.CutReport.rpx")
        Me.ReportHeader = Me.Sections.Item("ReportHeader")
        Me.PageHeader = Me.Sections.Item("PageHeader")
        Me.Detail = Me.Sections.Item("Detail")
        Me.PageFooter = Me.Sections.Item("PageFooter")
        Me.ReportFooter = Me.Sections.Item("ReportFooter")
        Me.Label = ReportHeader.Controls.Item(0)
        Me.Label1 = ReportHeader.Controls.Item(1)
        Me.Label2 = ReportHeader.Controls.Item(2)
        Me.ProjectTextBox = ReportHeader.Controls.Item(3)
        Me.NotesTextBox = ReportHeader.Controls.Item(4)
        Me.Label3 = ReportHeader.Controls.Item(5)
        Me.DateTextBox = ReportHeader.Controls.Item(6)
        Me.TextBox3 = ReportHeader.Controls.Item(7)
        Me.TextBox4 = ReportHeader.Controls.Item(8)
        Me.Label4 = ReportHeader.Controls.Item(9)
        Me.Label5 = ReportHeader.Controls.Item(10)
        Me.Label6 = ReportHeader.Controls.Item(11)
        Me.StockLengthTextBox = ReportHeader.Controls.Item(12)
        Me.ProjectLengthTextBox = ReportHeader.Controls.Item(13)
        Me.WasteTextBox = ReportHeader.Controls.Item(14)
        Me.NumStockTextBox = ReportHeader.Controls.Item(15)
        Me.NumLengthsTextBox = ReportHeader.Controls.Item(16)
        Me.Label7 = ReportHeader.Controls.Item(17)
        Me.TextBox10 = ReportHeader.Controls.Item(18)
        Me.Label8 = ReportHeader.Controls.Item(19)
        Me.Label11 = ReportHeader.Controls.Item(20)
        Me.MaterialTextBox = ReportHeader.Controls.Item(21)
        Me.Line1 = ReportHeader.Controls.Item(22)
        Me.lblUnassigned = ReportHeader.Controls.Item(23)
        Me.UnassignedLengthsTextBox = ReportHeader.Controls.Item(24)
        Me.Label13 = ReportHeader.Controls.Item(25)
        Me.CutWidthTextBox = ReportHeader.Controls.Item(26)
        Me.Label9 = PageHeader.Controls.Item(0)
        Me.Label10 = PageHeader.Controls.Item(1)
        Me.ProjectNameTextBox = PageHeader.Controls.Item(2)
        Me.SubReport = Me.Detail.Controls.Item(0)
        Me.lblStock = Detail.Controls.Item(1)
        Me.lblFooter = PageFooter.Controls.Item(0)
        Me.Line = PageFooter.Controls.Item(1)
        Me.DateLabel = PageFooter.Controls.Item(2)
        Me.Label12 = PageFooter.Controls.Item(3)
        Me.UnassignedLabel = ReportFooter.Controls.Item(0)
        Me.UnAssignedSubReport = ReportFooter.Controls.Item(1)

    End Sub

    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        ' Static keeps this counter across rows for the life of the instance. It counts detail
        ' rows rather than stock pieces, so a pattern repeated three times still advances it by
        ' one.
        Static intStockNum As Integer = 1
        ' Example: part number A, length 6000, units mm, waste 12.5 and quantity 3 give " #1 - A -
        ' 6000 mm (Waste=12.5 mm) - Repeat 3 times". The format "0.####" keeps up to four decimals
        ' and drops trailing zeros.
        Dim strLabel As String = m_CurrentPattern.Stock.PartNumber & " - " & _
                m_CurrentPattern.Stock.Length & " " & m_Project.LengthUnits

        strLabel &= " (Waste=" & m_CurrentPattern.WasteLength.ToString("0.####") & _
                " " & m_Project.LengthUnits & ")"

        If m_CurrentPattern.Quantity > 1 Then
            strLabel &= " - Repeat " & m_CurrentPattern.Quantity.ToString & " times"
        End If
        lblStock.Text = " #" & intStockNum & " - " & strLabel

        ' A new subreport is built for each row, so each row draws only its own pattern.
        SubReport.Report = New PatternReport(m_CurrentPattern, m_Project)
        intStockNum += 1
    End Sub

    Private Sub CutReport_FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs) Handles Me.FetchData
        ' Static keeps the index across FetchData calls for the life of the instance, and the
        ' shown code never resets it.
        Static idx As Integer = 0
        ' With three patterns, calls with idx 0, 1 and 2 load a pattern and the call with idx 3
        ' sets EOF. With an empty list, the first call ends the data, so Detail_Format never runs
        ' with no pattern.
        If idx > m_Solution.CutPatterns.Count - 1 Then
            eArgs.EOF = True
        Else
            m_CurrentPattern = m_Solution.CutPatterns.Item(idx)
        End If
        idx += 1
    End Sub

    Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader.Format
        ' The report header on page 1 already shows the project name, so this header only appears
        ' from page 2 onward.
        PageHeader.Visible = PageNumber <> 1
        ProjectNameTextBox.Text = m_Project.ProjectName
    End Sub

    Private Sub ReportHeader_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportHeader.Format
        NotesTextBox.Text = m_Project.Notes
        DateTextBox.Text = Date.Today.ToLongDateString
        ProjectTextBox.Text = m_Project.ProjectName
        MaterialTextBox.Text = m_Project.MaterialName
        StockLengthTextBox.Text = m_Project.Solution.StockLength & " " & m_Project.LengthUnits
        NumStockTextBox.Text = m_Project.Solution.StockCount
        ' "#0.0#" prints the percentage with one or two decimals, so 7.5 prints as 7.5 and 7.456
        ' prints as 7.46.
        WasteTextBox.Text = m_Project.Solution.WasteLength.ToString("0.####") & " " & _
                m_Project.LengthUnits & "  (" & m_Project.Solution.WastePercent.ToString("#0.0#") & " %)"
        NumLengthsTextBox.Text = m_Project.Solution.TotalPartCount
        ProjectLengthTextBox.Text = m_Project.Solution.TotalPartLength & " " & m_Project.LengthUnits
        ' The count and its label are shown or hidden together, so a project with no unassigned
        ' parts shows no empty line.
        If m_Project.Solution.UnAssignedParts.Count > 0 Then
            UnassignedLengthsTextBox.Text = m_Project.Solution.UnAssignedParts.Count
            UnassignedLengthsTextBox.Visible = True
            lblUnassigned.Visible = True
        Else
            UnassignedLengthsTextBox.Visible = False
            lblUnassigned.Visible = False
        End If
        CutWidthTextBox.Text = m_Project.Settings.CutWidth & " " & m_Project.LengthUnits
    End Sub

    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter.Format
        lblFooter.Text = My.Application.Info.Title & " " & My.Application.Info.Version.ToString
        DateLabel.Text = Date.Today.ToLongDateString
    End Sub

    Private Sub ReportFooter_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter.Format
        ' The footer is hidden when no parts are unassigned. Otherwise it gets a PatternReport
        ' built from the unassigned parts rather than from a cut pattern.
        If m_Project.Solution.UnAssignedParts.Count > 0 Then
            ReportFooter.Visible = True
            UnAssignedSubReport.Report = New PatternReport(m_Project.Solution.UnAssignedParts, m_Project)
            UnassignedLabel.Text = "Unassigned Lengths"
        Else
            ReportFooter.Visible = False
        End If
    End Sub
End Class
