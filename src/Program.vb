''' <summary>
''' The start: LengthWise &lt;project file&gt; &lt;report file&gt; reads a project file and writes its
''' cut report as text.
''' </summary>
Public Module Program
    Public Sub Main(ByVal Args() As String)
        If Args.Length <> 2 Then
            Console.WriteLine("Usage: LengthWise <project file> <report file>")
            Return
        End If
        Dim Project As LengthWiseProject
        Dim Serializer As New System.Xml.Serialization.XmlSerializer(GetType(LengthWiseProject))
        Using Reader As New System.IO.StreamReader(Args(0))
            Project = Serializer.Deserialize(Reader)
        End Using
        Dim Report As New CutReport(Project)
        Report.Run()
        Dim Exporter As New DataDynamics.ActiveReports.Export.Text.TextExport
        Exporter.Export(Report.Document, Args(1))
    End Sub
End Module
