Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>Convert > Begin Convert with Debian's k2pdfopt, on PDFs that the tests make.</summary>
Public Class ConvertTests
    ''' <summary>
    ''' The constructor deletes and recreates this folder, and xUnit runs the constructor for every
    ''' test, so each test starts with an empty folder and its Empty and Exists checks see only its
    ''' own files.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "k2convert")
    Private ReadOnly options As frmOptions

    ''' <summary>
    ''' Sets each option the conversion tests rely on to a known value: Debian's k2pdfopt, outputs
    ''' left beside the source, splitting over cores allowed with no limit (0), no PDF-only mode and
    ''' no Tesseract variable.
    ''' </summary>
    Public Sub New()
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(folder)
        StartMain()
        options = OnUi(Function() k2pdfoptgui_2._0.My.MyProject.Forms.frmOptions)
        OnUi(Sub()
                 options.tbk2pdfpath.Text = "/usr/bin/k2pdfopt"
                 options.tbConvPath.Text = ".\Converted"
                 options.cbMoveConv.Checked = False
                 options.cbDontMC.Checked = False
                 options.cbPDFOnly.Checked = False
                 options.numMaxCores.Value = 0
                 options.cbSetTessAuto.Checked = False
             End Sub)
    End Sub

    ''' <summary>
    ''' Looked up on each use rather than kept in a field like options, so every access goes to the
    ''' current default instance.
    ''' </summary>
    Private ReadOnly Property Convert As frmPerformConvert
        Get
            Return OnUi(Function() k2pdfoptgui_2._0.My.MyProject.Forms.frmPerformConvert)
        End Get
    End Property

    ''' <summary>
    ''' Each page after the first is started with NewPage and gets 25 long sentences for k2pdfopt to
    ''' reflow; name may include a subfolder, as MakeDjvu uses.
    ''' </summary>
    Private Function MakePdf(ByVal name As String, ByVal pages As Integer) As String
        Dim file As String = Path.Combine(folder, name)
        Dim doc As New iTextSharp.text.Document()
        iTextSharp.text.pdf.PdfWriter.GetInstance(doc, New FileStream(file, FileMode.Create))
        doc.Open()
        For page As Integer = 1 To pages
            If page > 1 Then doc.NewPage()
            For line As Integer = 1 To 25
                doc.Add(New iTextSharp.text.Paragraph("Line " & line & " of page " & page & " has enough words to be reflowed for the reader."))
            Next
        Next
        doc.Close()
        Return file
    End Function

    ''' <summary>A DJVU of the given pages, made with Debian's tools from a PDF's pages.</summary>
    Private Function MakeDjvu(ByVal pages As Integer) As String
        Dim work As String = Directory.CreateDirectory(Path.Combine(folder, "pages")).FullName
        Dim pdf As String = MakePdf(Path.Combine("pages", "doc.pdf"), pages)
        ' Ghostscript renders each page at 150 dpi to a one-bit image numbered from 1, so 3 pages
        ' give p1.pbm to p3.pbm; each tool is waited for because the next one reads its files.
        Process.Start("gs", "-q -sDEVICE=pbmraw -r150 -o """ & work & "/p%d.pbm"" """ & pdf & """").WaitForExit()
        Dim djvus As String = ""
        For page As Integer = 1 To pages
            Process.Start("cjb2", """" & work & "/p" & page & ".pbm"" """ & work & "/p" & page & ".djvu""").WaitForExit()
            djvus &= " """ & work & "/p" & page & ".djvu"""
        Next
        Dim file As String = Path.Combine(folder, "doc.djvu")
        ' djvm -c bundles the single-page files, in page order, into doc.djvu in the test folder,
        ' so the conversion outputs are named doc_... there.
        Process.Start("djvm", "-c """ & file & """" & djvus).WaitForExit()
        Return file
    End Function

    ''' <summary>
    ''' PdfReader throws on a missing or non-PDF file, so checks built on this also prove that the
    ''' file exists as a real PDF.
    ''' </summary>
    Private Function Pages(ByVal file As String) As Integer
        Return New iTextSharp.text.pdf.PdfReader(file).NumberOfPages
    End Function

    ''' <summary>Adds the files, begins the conversion and waits for its end; returns both logs.</summary>
    Private Function Run(ByVal ParamArray files() As String) As String
        DropFiles(files)
        Open(Function() Main.BeginConvertToolStripMenuItem, Function() Convert)
        ' The run ends once the all-files log holds "Conversion process complete."; both logs are
        ' returned together so the asserts can search either.
        Assert.True(WaitFor(Function() Convert.tbAllFiles.Text.Contains("Conversion process complete."), 180))
        Return OnUi(Function() Convert.tbAllFiles.Text & vbCrLf & Convert.tbCurrentFile.Text)
    End Function

    ''' <summary>Converts a DJVU of three pages through the stand-in k2pdfopt.exe, which reads DJVU.</summary>
    Private Function RunDjvu() As String
        OnUi(Sub() options.tbk2pdfpath.Text = Startup("k2pdfopt.exe"))
        Return Run(MakeDjvu(3))
    End Function

    Private Sub CloseConvert()
        ' Waiting for the window to hide keeps the next Open from finding it still shown.
        OnUi(Sub() Convert.Button1.PerformClick())
        Assert.True(WaitFor(Function() Not Convert.Visible))
    End Sub

    ''' <summary>The pages k2pdfopt reported writing, by output file, from the copied output.</summary>
    Private Function WrittenPages() As Dictionary(Of String, Integer)
        ' Button2 puts the output on the clipboard and raises a box, so the click is queued with
        ' Later and the box is closed with OK before the clipboard is read.
        Later(Sub() Convert.Button2.PerformClick())
        Answer(DialogResult.OK)
        Dim written As New Dictionary(Of String, Integer)
        ' For example "3 pages written to /tmp/k2convert/a_Part_1.pdf (" gives a_Part_1.pdf with
        ' 3; only the file name is kept, and a later line for the same name replaces the count.
        For Each m As Match In Regex.Matches(OnUi(Function() Clipboard.GetText()), "(\d+) pages written to (.+?) \(")
            written(Path.GetFileName(m.Groups(2).Value)) = CInt(m.Groups(1).Value)
        Next
        Return written
    End Function

    <Fact>
    Public Sub MultiCoreMergesPartsAndMovesThem()
        OnUi(Sub() options.cbMoveConv.Checked = True)
        ' Each PDF, the 4-page one too, must be split into min(ProcessorCount, 3) parts, which is
        ' three on an eight-core machine. Their reported pages must add up to <name>_Complete.pdf
        ' under Converted, and no part or merged file may stay beside the sources.
        Dim log As String = Run(MakePdf("a.pdf", 3), MakePdf("b.pdf", 4))
        Assert.Contains("Used CPU Cores: " & Math.Min(Environment.ProcessorCount, 3), log)
        Dim written = WrittenPages()
        CloseConvert()
        For Each name As String In {"a", "b"}
            Dim parts = written.Where(Function(w) w.Key.StartsWith(name & "_Part_")).ToList
            Assert.Equal(Math.Min(Environment.ProcessorCount, 3), parts.Count)
            Assert.Equal(parts.Sum(Function(w) w.Value), Pages(Path.Combine(folder, "Converted", name & "_Complete.pdf")))
        Next
        Assert.Empty(Directory.GetFiles(folder, "*_Part_*"))
        Assert.False(File.Exists(Path.Combine(folder, "a_Complete.pdf")))
    End Sub

    <Fact>
    Public Sub PageRangesStayWithinTheDocument()
        ' With 6 and 9 passed, one range per page comes back, each led by a space, and the last is
        ' left open as " 6-".
        Assert.Equal({" 1-1", " 2-2", " 3-3", " 4-4", " 5-5", " 6-"}, Convert.GetPageRanges(6, 9).ToArray)
    End Sub

    <Fact>
    Public Sub SingleCoreRenamesOutputBesideSource()
        OnUi(Sub()
                 options.cbDontMC.Checked = True
                 options.cbMoveConv.Checked = False
             End Sub)
        ' An earlier run's <name>_Complete.pdf is replaced.
        File.WriteAllText(Path.Combine(folder, "a_Complete.pdf"), "earlier run")
        Dim log As String = Run(MakePdf("a.pdf", 3))
        CloseConvert()
        Assert.Contains("Used CPU Cores: 1", log)
        ' The placeholder is plain text, on which Pages would throw, so a positive count shows it
        ' was replaced by a real PDF.
        Assert.True(Pages(Path.Combine(folder, "a_Complete.pdf")) > 0)
        Assert.Empty(Directory.GetFiles(folder, "*_Part_*"))
    End Sub

    <Fact>
    Public Sub DjvuPartsAreMovedNotMerged()
        OnUi(Sub() options.cbMoveConv.Checked = True)
        Dim log As String = RunDjvu()
        Dim cores As Integer = Math.Min(Environment.ProcessorCount, 3)
        Assert.Contains("Used CPU Cores: " & cores, log)
        Dim written = WrittenPages().Where(Function(w) w.Key.StartsWith("doc_Part_")).ToList
        CloseConvert()
        Assert.Equal(cores, written.Count)
        For Each w In written
            Assert.Equal(w.Value, Pages(Path.Combine(folder, "Converted", w.Key)))
        Next
        ' The pattern needs the underscore, so the source doc.djvu is not counted; the second
        ' check also searches subfolders and must find no merged file.
        Assert.Empty(Directory.GetFiles(folder, "doc_*"))
        Assert.Empty(Directory.GetFiles(folder, "*_Complete*", SearchOption.AllDirectories))
    End Sub

    <Fact>
    Public Sub DjvuPartsStayWithoutMove()
        ' With moving off, the parts stay beside the source and no Converted folder is made.
        RunDjvu()
        CloseConvert()
        Assert.Equal(Math.Min(Environment.ProcessorCount, 3), Directory.GetFiles(folder, "doc_Part_*.pdf").Length)
        Assert.False(Directory.Exists(Path.Combine(folder, "Converted")))
    End Sub

    <Fact>
    Public Sub DjvuWithPdfOnlyTakesSingleCore()
        OnUi(Sub() options.cbPDFOnly.Checked = True)
        Dim log As String = RunDjvu()
        CloseConvert()
        Assert.Contains("Used CPU Cores: 1", log)
        Assert.True(Pages(Path.Combine(folder, "doc_Complete.pdf")) > 0)
    End Sub

    <Fact>
    Public Sub LimitedCoresAndTesseractVariable()
        ' A core limit of 1 wins over splitting, and the Tesseract option sets TESSDATA_PREFIX in
        ' this process to tbTessPath.
        OnUi(Sub()
                 options.numMaxCores.Value = 1
                 options.cbSetTessAuto.Checked = True
                 options.tbTessPath.Text = Path.Combine(folder, "tesseract-ocr")
             End Sub)
        Dim log As String = Run(MakePdf("a.pdf", 3))
        CloseConvert()
        Assert.Contains("Used CPU Cores: 1", log)
        Assert.Contains("Tessaract environment variable set.", log)
        Assert.Equal(Path.Combine(folder, "tesseract-ocr"), Environment.GetEnvironmentVariable("TESSDATA_PREFIX"))
        Assert.True(File.Exists(Path.Combine(folder, "a_Complete.pdf")))
    End Sub

    <Fact>
    Public Sub CancelTerminateAndClose()
        ' Forty pages keep k2pdfopt busy while Button1 is pressed twice. The first press turns it
        ' into "Terminate...", and the second ends the run, so next.pdf is never started and the
        ' button ends as "Close".
        Dim big As String = MakePdf("big.pdf", 40)
        DropFiles(big, MakePdf("next.pdf", 2))
        Open(Function() Main.BeginConvertToolStripMenuItem, Function() Convert)
        Assert.True(WaitFor(Function() Convert.tbCurrentFile.Text.Contains("Converted page")))
        OnUi(Sub() Convert.Button1.PerformClick())
        Assert.Equal("Terminate...", OnUi(Function() Convert.Button1.Text))
        OnUi(Sub() Convert.Button1.PerformClick())
        Assert.True(WaitFor(Function() Convert.tbAllFiles.Text.Contains("Conversion process complete.")))
        Assert.DoesNotContain("next.pdf", OnUi(Function() Convert.tbAllFiles.Text))
        Assert.Equal("Close", OnUi(Function() Convert.Button1.Text))
        CloseConvert()
    End Sub

    <Fact>
    Public Sub MissingConverterRunsNothing()
        ' No file has this path, so the run stops with an error before converting anything.
        OnUi(Sub() options.tbk2pdfpath.Text = Path.Combine(folder, "k2pdfopt"))
        DropFiles(MakePdf("a.pdf", 1))
        Open(Function() Main.BeginConvertToolStripMenuItem, Function() Convert)
        Assert.True(WaitFor(Function() Convert.tbAllFiles.Text.Contains("ERROR: k2pdfopt.exe could not be found.")))
        Assert.DoesNotContain("Converting", OnUi(Function() Convert.tbAllFiles.Text))
        CloseConvert()
    End Sub

    <Fact>
    Public Sub UnknownConverterSizeWarnsAndGoesOn()
        ' One appended zero byte changes the copy's size, yet the copy still runs; chmod makes it
        ' executable, and the run must warn and still go on to produce a_Complete.pdf.
        Dim copy As String = Path.Combine(folder, "k2pdfopt")
        File.Copy("/usr/bin/k2pdfopt", copy)
        Using f As New FileStream(copy, FileMode.Append)
            f.WriteByte(0)
        End Using
        Process.Start("chmod", "+x " & copy).WaitForExit()
        OnUi(Sub() options.tbk2pdfpath.Text = copy)
        Dim log As String = Run(MakePdf("a.pdf", 2))
        CloseConvert()
        Assert.Contains("WARNING: k2pdfopt.exe file size mismatch.", log)
        Assert.True(File.Exists(Path.Combine(folder, "a_Complete.pdf")))
    End Sub
End Class
