' Stand-in for the DataDynamics ActiveReports engine, which no package registry serves. It holds
' only the members that LengthWise calls and prints a report as lines of text. A layout (.rpx) is
' plain XML: an element a section or control, named by its type; a control's Top is its line and
' Left its column.

''' <summary>
''' A report: its layout, its sections, and Run, which formats them onto pages of text lines.
''' </summary>
Public Class ActiveReport
    ''' <summary>The lines a page holds above its page footer.</summary>
    Public Const PageLines As Integer = 60
    Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)
    Public ReadOnly Sections As New Dictionary(Of String, Section)
    Public PageNumber As Integer
    Public Document As Global.DataDynamics.ActiveReports.Document.Document
    Private m_Page As List(Of String)

    ''' <summary>
    ''' Reads the embedded resource ResourceName of ReportType's assembly and builds its sections and
    ''' their controls in file order.
    ''' </summary>
    Public Sub LoadLayout(ByVal ReportType As Type, ByVal ResourceName As String)
        Dim Layout As XDocument
        Using Stream As IO.Stream = ReportType.Assembly.GetManifestResourceStream(ResourceName)
            Layout = XDocument.Load(Stream)
        End Using
        For Each SectionElement As XElement In Layout.Root.Elements
            Dim NewSection As Section = Create(SectionElement)
            For Each ControlElement As XElement In SectionElement.Elements
                Dim Control As ARControl = Create(ControlElement)
                Control.Top = ControlElement.Attribute("Top").Value
                Control.Left = ControlElement.Attribute("Left").Value
                If ControlElement.Attribute("Text") IsNot Nothing Then Control.Text = ControlElement.Attribute("Text").Value
                NewSection.Controls.Add(Control)
            Next
            Sections.Add(SectionElement.Name.LocalName, NewSection)
        Next
    End Sub

    ''' <summary>An element's name is the type of the section or control that it stands for.</summary>
    Private Shared Function Create(ByVal Element As XElement) As Object
        Return Activator.CreateInstance(Type.GetType("DataDynamics.ActiveReports." & Element.Name.LocalName))
    End Function

    ''' <summary>
    ''' Formats the report header, then a Detail after each FetchData until EOF, then the report
    ''' footer, with a page header atop each page and a page footer below it.
    ''' </summary>
    Public Sub Run()
        Document = New Global.DataDynamics.ActiveReports.Document.Document
        PageNumber = 0
        NewPage()
        Place(Render("ReportHeader"))
        Do
            Dim eArgs As New FetchEventArgs
            RaiseEvent FetchData(Me, eArgs)
            If eArgs.EOF Then Exit Do
            Place(Render("Detail"))
        Loop
        Place(Render("ReportFooter"))
        EndPage()
    End Sub

    Private Sub NewPage()
        PageNumber += 1
        m_Page = Render("PageHeader")
    End Sub

    ''' <summary>A section that does not fit on this page goes on the next one.</summary>
    Private Sub Place(ByVal Lines As List(Of String))
        If m_Page.Count + Lines.Count > PageLines Then
            EndPage()
            NewPage()
        End If
        m_Page.AddRange(Lines)
    End Sub

    Private Sub EndPage()
        m_Page.AddRange(Render("PageFooter"))
        Document.Pages.Add(m_Page)
    End Sub

    ''' <summary>
    ''' Formats the section and returns its lines: visible controls that share a Top on one line,
    ''' left to right, and a sub-report's lines in place. A hidden section gives none.
    ''' </summary>
    Private Function Render(ByVal SectionName As String) As List(Of String)
        Dim Lines As New List(Of String)
        If Not Sections.ContainsKey(SectionName) Then Return Lines
        Dim Section As Section = Sections.Item(SectionName)
        Section.OnFormat()
        If Not Section.Visible Then Return Lines
        For Each Row In Section.Controls.Where(Function(C) C.Visible).OrderBy(Function(C) C.Left).GroupBy(Function(C) C.Top).OrderBy(Function(R) R.Key)
            Dim Text As String = ""
            Dim SubLines As New List(Of String)
            For Each Control As ARControl In Row
                If TypeOf Control Is SubReport Then
                    Dim Report As ActiveReport = CType(Control, SubReport).Report
                    If Report Is Nothing Then Continue For
                    Report.Run()
                    For Each Page As List(Of String) In Report.Document.Pages
                        SubLines.AddRange(Page.Select(Function(L) Space(Control.Left) & L))
                    Next
                Else
                    Text = Text.PadRight(Control.Left) & Control.Text
                End If
            Next
            If Text.Trim <> "" Then Lines.Add(Text.TrimEnd)
            Lines.AddRange(SubLines)
        Next
        Return Lines
    End Function
End Class

Public Class FetchEventArgs
    Inherits EventArgs
    Public EOF As Boolean
End Class

Public Class Section
    Public Event Format(ByVal sender As Object, ByVal e As EventArgs)
    Public Visible As Boolean = True
    Public ReadOnly Controls As New List(Of ARControl)

    Friend Sub OnFormat()
        RaiseEvent Format(Me, EventArgs.Empty)
    End Sub
End Class

Public Class ReportHeader
    Inherits Section
End Class

Public Class PageHeader
    Inherits Section
End Class

Public Class Detail
    Inherits Section
End Class

Public Class PageFooter
    Inherits Section
End Class

Public Class ReportFooter
    Inherits Section
End Class

Public Class ARControl
    Public Top As Integer
    Public Left As Integer
    Public Text As String = ""
    Public Visible As Boolean = True
End Class

Public Class Label
    Inherits ARControl
End Class

Public Class TextBox
    Inherits ARControl
End Class

''' <summary>A rule across the section, printed as a row of dashes.</summary>
Public Class Line
    Inherits ARControl
    Sub New()
        Text = New String("-"c, 72)
    End Sub
End Class

Public Class SubReport
    Inherits ARControl
    Public Report As ActiveReport
End Class

Namespace Document
    ''' <summary>The pages of a report that has run, each a list of text lines.</summary>
    Public Class Document
        Public ReadOnly Pages As New List(Of List(Of String))
    End Class
End Namespace

Namespace Export.Text
    Public Class TextExport
        ''' <summary>Writes the document's pages to FilePath, a form feed between pages.</summary>
        Public Sub Export(ByVal Document As Global.DataDynamics.ActiveReports.Document.Document, ByVal FilePath As String)
            IO.File.WriteAllText(FilePath, String.Join(vbFormFeed & Environment.NewLine, Document.Pages.Select(Function(P) String.Join(Environment.NewLine, P) & Environment.NewLine)))
        End Sub
    End Class
End Namespace
