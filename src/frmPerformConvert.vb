''' <summary>
''' Converts each file in frmMain.CurrentFileList with k2pdfopt, one file at a time, and splits a
''' PDF or DJVU into page ranges so that several k2pdfopt processes work on the same file at once.
''' StartConversion checks for the executable and hands off to StartMCConversion, which resets the
''' counters and calls ConvertNextFileMC to build and start one Process per range. Each process
''' reports through OutputDataReceivedMC, which tracks progress and collects output names in
''' ConvertedFiles, and through ExitedMC. When the last process of a file exits, ExitedMC merges the
''' parts with iTextSharp or renames the single output, can move it and delete the parts, then
''' starts the next file or calls stopConversion. The arrays procs, procpercentages and
''' K2StringBuilders share one slot per process, and because process events arrive on other threads,
''' all UI access goes through Me.Invoke.
''' </summary>
Public Class frmPerformConvert

    ''' <summary>
    ''' Spinner angle in degrees, from 0 up to 715 in steps of 5; during the first 360 green fills
    ''' the grey circle, and during the next 360 grey fills the green one.
    ''' </summary>
    Private currang As Integer = 0
    ''' <summary>
    ''' Set by the Cancel click; OutputDataReceivedMC then kills the processes, and ExitedMC does
    ''' not go on to the next file.
    ''' </summary>
    Public DoExit As Boolean = False
    ''' <summary>
    ''' Index into frmMain.CurrentFileList; it starts at -1 so that the first increment in
    ''' ConvertNextFileMC selects index 0.
    ''' </summary>
    Private CurrentFileNumber As Integer
    Private sb As Text.StringBuilder

    ''' <summary>
    ''' One k2pdfopt process per page range of the current file; GetProcNumber maps an event sender
    ''' back to its 1-based position here.
    ''' </summary>
    Private procs() As Process
    ''' <summary>
    ''' Progress of each process in percent, averaged into pgbFile; it is reallocated, and so
    ''' zeroed, for every file.
    ''' </summary>
    Private procpercentages() As Double
    ''' <summary>
    ''' Raw output of each process slot; it only ever grows and is not cleared between files, so
    ''' Button2 can copy the whole run.
    ''' </summary>
    Private K2StringBuilders() As System.Text.StringBuilder
    ''' <summary>
    ''' Output paths parsed from "written to" lines of the current file; adds are locked because
    ''' different processes raise output events on different threads.
    ''' </summary>
    Private ConvertedFiles As List(Of String)
    Private timer As New System.Diagnostics.Stopwatch
    ''' <summary>
    ''' Exited count for the current file; incremented with Interlocked because each Exited event
    ''' can run on its own thread.
    ''' </summary>
    Private ProcsExited As Integer
    ''' <summary>
    ''' True when the file goes to one process with the profile's full option string.
    ''' </summary>
    Private singlefileonly As Boolean
    ''' <summary>
    ''' Set only for a DJVU file with more than one counted page; its outputs are neither merged nor
    ''' renamed.
    ''' </summary>
    Private IsDJVU As Boolean
    ''' <summary>
    ''' Set by CombineMultiplePDFs on any exception; ExitedMC then skips the move and cleanup and
    ''' logs a merge error.
    ''' </summary>
    Private ConversionError As Boolean

#Region "Progress Ani"
    'Start and stop functions are on multiple lines so they can be folded in the VS IDE
    Private Sub StopAni()
        ' Draws the idle image, a plain grey circle. The old bitmap is disposed first because
        ' every tick creates a new one.
        tmrAni.Enabled = False
        If Not IsNothing(pb.Image) Then pb.Image.Dispose()
        Dim bmp As Bitmap = New Bitmap(31, 31)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.FillEllipse(Brushes.Gray, 0, 0, 30, 30)
        g.DrawEllipse(Pens.Black, 0, 0, 30, 30)
        g.Dispose()
        pb.Image = bmp
    End Sub

    Private Sub StartAni()
        ' Resetting the angle makes the spinner start from an empty circle.
        currang = 0
        tmrAni.Enabled = True
    End Sub

    Private Sub tmrAni_Tick(sender As Object, e As EventArgs) Handles tmrAni.Tick
        If Not IsNothing(pb.Image) Then pb.Image.Dispose()
        Dim bmp As Bitmap = New Bitmap(31, 31)
        Dim g As Graphics = Graphics.FromImage(bmp)
        ' At currang 90 a quarter of the circle is green on grey; at 450 the circle is green with
        ' a quarter grey, so one full cycle takes 720 / 5 = 144 ticks.
        If currang < 360 Then
            g.FillEllipse(Brushes.Gray, 0, 0, 30, 30)
            g.FillPie(Brushes.Chartreuse, 0, 0, 30, 30, 0, currang)
            g.DrawEllipse(Pens.Black, 0, 0, 30, 30)
        Else
            g.FillEllipse(Brushes.Chartreuse, 0, 0, 30, 30)
            g.FillPie(Brushes.Gray, 0, 0, 30, 30, 0, currang - 360)
            g.DrawEllipse(Pens.Black, 0, 0, 30, 30)
        End If
        currang = currang + 5
        ' Starting at 0 and stepping by 5 always lands exactly on 720, so the equality test wraps
        ' the angle.
        If currang = 2 * 360 Then currang = 0
        g.Dispose()
        pb.Image = bmp
    End Sub
#End Region

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' The button text serves as state: the first click asks for a soft stop through DoExit,
        ' the second kills every process outright, and the third closes the form.
        If Button1.Text = "Cancel" Then
            DoExit = True
            AddTextAll(TimeStamp() & "Exiting... May take a moment.")
            Button1.Text = "Terminate..."
        ElseIf Button1.Text = "Terminate..." Then
            If Not IsNothing(procs) Then
                For Each p As Process In procs
                    ' Errors from any one process are ignored so the loop still reaches the rest.
                    Try
                        p.Kill()
                    Catch ex As Exception
                    End Try

                Next
            End If
            Button1.Text = "Close"
        Else
            Me.Close()
        End If

    End Sub

    Public Function TimeStamp() As String
        Dim dt As DateTime = DateTime.Now
        ' Uses a 24-hour clock with two-digit fields and a trailing space; for example, 9:05:03
        ' gives "[09:05:03] ".
        TimeStamp = "[" & Format(dt.Hour, "00") & ":" & Format(dt.Minute, "00") & ":" & Format(dt.Second, "00") & "] "
    End Function

    Public Sub AddTextAll(ByVal s As String)
        ' Goes through Invoke because process event threads call this; a newline is added only
        ' before lines after the first, so the box never starts with a blank line.
        Me.Invoke(Sub()
                      If tbAllFiles.Text <> "" Then tbAllFiles.AppendText(vbNewLine)
                      tbAllFiles.AppendText(s)
                  End Sub)
    End Sub

    Public Sub AddTextFile(ByVal s As String)
        ' Same as AddTextAll, but for the log of the current file.
        Me.Invoke(Sub()
                      If tbCurrentFile.Text <> "" Then tbCurrentFile.AppendText(vbNewLine)
                      tbCurrentFile.AppendText(s)
                  End Sub)
    End Sub

    Public Function ConvertMovePath(ByVal path As String, ByVal filename As String) As String
        ' A path starting with "." is made relative to the folder of filename by putting that
        ' folder in place of the dot; for example, ".\out" with "C:\docs\a.pdf" gives
        ' "C:\docs\out\", and "D:\x" gives "D:\x\".
        If Microsoft.VisualBasic.Left(path, 1) = "." Then
            ConvertMovePath = System.IO.Path.GetDirectoryName(filename) & Microsoft.VisualBasic.Right(path, path.Length - 1)
        Else
            ConvertMovePath = path
        End If
        ' Callers append a bare file name, so the result must end in a backslash.
        If Microsoft.VisualBasic.Right(ConvertMovePath, 1) <> "\" Then ConvertMovePath = ConvertMovePath & "\"
    End Function

    Private Sub frmPerformConvert_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Conversion begins as soon as the form first appears.
        StartConversion()
    End Sub

    Private Sub tbCurrentFile_TextChanged(sender As Object, e As EventArgs) Handles tbCurrentFile.TextChanged
        ' Keeps the caret at the end so the newest log line stays in view.
        tbCurrentFile.SelectionStart = tbCurrentFile.Text.Length
        tbCurrentFile.ScrollToCaret()
    End Sub

    Private Sub tbAllFiles_TextChanged(sender As Object, e As EventArgs) Handles tbAllFiles.TextChanged
        tbAllFiles.SelectionStart = tbAllFiles.Text.Length
        tbAllFiles.ScrollToCaret()
    End Sub


    Public Sub StartConversion()

        'Reset progress bars
        pgbAll.Value = 0
        pgbFile.Value = 0

        DoExit = False

        sb = New System.Text.StringBuilder
        tbAllFiles.Text = ""

        ' searchk2pdfopt returns the text "Not found" on failure; in that case the run stops
        ' before any process starts. A found location is written into the options form, where
        ' UpdateProcMC later reads it.
        If Not CheckK2() Then
            Dim loc As String = searchk2pdfopt()
            If loc = "Not found" Then
                AddTextAll(TimeStamp() & "ERROR: k2pdfopt.exe could not be found.")
                Exit Sub
            Else
                frmOptions.tbk2pdfpath.Text = loc
            End If
        End If
        frmMain.UpdateError()

        ' A size mismatch only warns, and conversion goes on.
        If Not CheckK2FileSize() Then
            AddTextAll(TimeStamp() & "WARNING: k2pdfopt.exe file size mismatch." & vbNewLine & "Conversion might not work properly.")
        End If

        StartAni()

        AddTextAll(TimeStamp() & "Conversion process started...")
        tbCurrentFile.Text = ""

        Button1.Text = "Cancel"

        ' Failing to set the Tesseract variable is logged, and conversion goes on without it.
        If frmOptions.cbSetTessAuto.Checked Then
            Dim success As Boolean = True
            Try
                frmMain.SetTesseractVariable(frmOptions.tbTessPath.Text)
            Catch ex As Exception
                AddTextAll(TimeStamp() & "Could not set Tessaract environment variable.")
                success = False
            End Try
            If success Then AddTextAll(TimeStamp() & "Tessaract environment variable set.")
        End If

        StartMCConversion()

    End Sub

    Public Sub stopConversion()

        ' Runs on the UI thread through Invoke from ExitedMC; it clears DoExit so that a later run
        ' starts fresh.
        StopAni()

        DoExit = False
        AddTextAll(TimeStamp() & "Conversion process complete.")
        pgbFile.Value = 0
        pgbAll.Value = 100
        pgbFile.Style = ProgressBarStyle.Continuous

        Button1.Text = "Close"

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        ' Copies every process slot's log to the clipboard under a header with its 0-based index;
        ' SetText can throw while another program holds the clipboard.
        If IsNothing(K2StringBuilders) Then Exit Sub

        Dim clp As String = ""

        For i = 0 To K2StringBuilders.Count - 1
            If Not IsNothing(K2StringBuilders(i)) Then
                clp = clp & "------------------------------------" & vbNewLine
                clp = clp & "           Thread " & i & vbNewLine
                clp = clp & "------------------------------------" & vbNewLine
                clp = clp & K2StringBuilders(i).ToString & vbNewLine & vbNewLine
            End If
        Next

        Try
            Clipboard.SetText(clp)
            MsgBox("Output sent to clipboard!")
        Catch ex As Exception
            MsgBox("Clipboard is busy, please try again!")
        End Try

    End Sub

    Private Sub UpdateProcMC(ByRef proc As Process, ByVal path As String, ByVal options As String, ByVal filename As String)

        ' ByRef lets the new Process replace the caller's array slot, and the previous process in
        ' that slot is closed first.
        If Not IsNothing(proc) Then proc.Close()
        proc = New Process
        proc.EnableRaisingEvents = True
        ' Output redirection with UseShellExecute off is what BeginOutputReadLine needs, and
        ' EnableRaisingEvents is required for Exited to fire. The process is only configured here;
        ' ConvertNextFileMC starts it.
        proc.StartInfo.RedirectStandardOutput = True
        proc.StartInfo.UseShellExecute = False
        proc.StartInfo.FileName = path
        ' Options come first, then the file name in quotes, so paths with spaces stay one
        ' argument.
        proc.StartInfo.Arguments = options & " """ & filename & """"
        proc.StartInfo.CreateNoWindow = True

        AddHandler proc.OutputDataReceived, AddressOf OutputDataReceivedMC
        AddHandler proc.Exited, AddressOf ExitedMC

    End Sub

    Public Sub StartMCConversion()

        ' -1 so that the first ConvertNextFileMC selects the first file.
        CurrentFileNumber = -1

        ProcsExited = 0

        ConvertNextFileMC()

    End Sub

    Public Function DelPageOption(ByVal opts As String) As String
        'Delets the -p option from the k2 option string
        Dim a() As String = Split(opts, " ")
        DelPageOption = ""
        For i As Integer = 0 To a.Count - 1
            If a(i) = "-p" Or a(i) = "-o" Then
                i = i + 1
            Else
                DelPageOption = DelPageOption & a(i)
                If i < a.Count - 1 Then DelPageOption = DelPageOption & " "
            End If
        Next
        ' Removes the trailing space left when the last token was skipped.
        DelPageOption = Trim(DelPageOption)
    End Function

    ''' <summary>
    ''' VB "\" divides without remainder, so no range starts past the last page. 10 pages on 4
    ''' cores gives 2, and the ranges are "1-2", "3-4", "5-6", "7-", with the last core taking 4 pages.
    ''' </summary>
    Public Function GetPageRanges(ByVal cores As Integer, ByVal totalpages As Integer) As List(Of String)
        'Returns a list like
        'Cores = 4, totalpages = 100
        '1-25
        '26-50
        '51-75
        '76-100
        Dim totalpp As Integer = totalpages \ cores
        Dim pgrng As New List(Of String)
        For i = 1 To cores - 1
            ' Str puts a leading space before a non-negative number, so each range text begins
            ' with a space.
            pgrng.Add(Str((i - 1) * totalpp + 1) & "-" & i * totalpp)
        Next
        pgrng.Add(Str((cores - 1) * totalpp + 1) & "-")
        Return pgrng
    End Function

    Private Function GetOutputname(ByVal file As String) As String
        ' For example, "C:\b\book.djvu" gives "C:\b\book_Complete.pdf".
        Dim dir As String = System.IO.Path.GetDirectoryName(file)
        Dim fn As String = System.IO.Path.GetFileNameWithoutExtension(file)
        ' k2pdfopt writes PDF, for a DJVU source too.
        GetOutputname = System.IO.Path.Combine(dir, fn & "_Complete.pdf")
    End Function

    Private Function GetPartNumbers(ByVal cores As Integer, ByVal file As String) As List(Of String)
        'Assemlbe the list of the resulting conversion output files
        'cores = 4
        'file = "Tome 2 dpi150_Part_1.pdf"
        'to 
        '   "Tome 2 dpi150_Part_2.pdf"
        '   etc...
        Dim dir As String = System.IO.Path.GetDirectoryName(file)
        ' For "C:\d\x.pdf" and 2 cores the list is "C:\d\x_Part_1.pdf" and "C:\d\x_Part_2.pdf",
        ' with unpadded numbers.
        Dim fn As String = System.IO.Path.GetFileNameWithoutExtension(file)
        Dim ext As String = System.IO.Path.GetExtension(file)
        Dim pns As New List(Of String)
        For i = 1 To cores
            pns.Add(dir & "\" & fn & "_Part_" & i.ToString & ext)
        Next
        Return pns
    End Function

    Private Function GetPaddedNumber(ByVal n As Integer, ByVal digits As Integer) As String
        'Convert Integer to String with fixed digits and 0 as filler element
        'f.ex. 1 with 3 digits to "001" instead of "1"
        GetPaddedNumber = ""
        ' A number longer than the given digit count is returned unchanged, without padding.
        For i = 1 To digits - n.ToString.Length
            ' Runs once for each missing digit; for example, 12 with 3 digits adds one zero and
            ' gives "012".
            GetPaddedNumber = GetPaddedNumber & "0"
        Next
        GetPaddedNumber = GetPaddedNumber & n.ToString
    End Function

    Public Function CountDJVUPages(ByVal file As String) As Integer
        'Dirty hack to count pages in djvu file
        Dim fc As String = System.IO.File.ReadAllText(file)
        CountDJVUPages = 0
        Dim comp As String = "DJVU"
        For i = 1 To fc.Length - 4
            If Mid(fc, i, 4) = comp Then CountDJVUPages += 1
        Next
        fc = ""
    End Function

    Private Sub ConvertNextFileMC()

        ' Called first from StartMCConversion on the UI thread and afterwards through Invoke from
        ' ExitedMC, so the controls read here are always read on the UI thread.
        CurrentFileNumber += 1
        Dim cfl As List(Of String) = Me.Invoke(Function() frmMain.CurrentFileList)
        ' Shows the share of files already finished; for example, the third of 4 files (index 2)
        ' sets 50.
        Me.Invoke(Sub() pgbAll.Value = CurrentFileNumber / cfl.Count * 100)
        Dim currfile As String = cfl(CurrentFileNumber)

        ' The page and output flags are removed because each process gets its own.
        Dim optsMC As String = DelPageOption(Me.Invoke(Function() frmMain.CurrentProfile.OptionString))
        singlefileonly = False
        IsDJVU = False
        Dim totalpages As Integer
        Try
            ' iTextSharp throws for a missing or non-PDF file, and the catch then uses the
            ' extension to try DJVU.
            totalpages = NumberOfPDFPages(cfl(CurrentFileNumber))
        Catch ex As Exception
            'NumberOfPDFPages returns an error if the file is not found or not a pdf file
            'Try to open djvu
            Dim ext As String = System.IO.Path.GetExtension(cfl(CurrentFileNumber))
            ' cbPDFOnly sends DJVU files down the single-process path as well.
            If (ext = ".djvu" Or ext = ".djv") AndAlso Not Me.Invoke(Function() frmOptions.cbPDFOnly.Checked) Then
                Try
                    totalpages = CountDJVUPages(cfl(CurrentFileNumber))
                    If totalpages > 1 Then IsDJVU = True
                Catch ex2 As Exception
                    singlefileonly = True
                    AddTextFile(TimeStamp() & "File is not a PDF or DJVU file, using only single core processing!")
                End Try
            Else
                'If not a pdf or djvu file then it has to be processed in one thread
                singlefileonly = True
                AddTextFile(TimeStamp() & "File is not a PDF, using only single core processing!")

            End If

        End Try
        ' cbDontMC forces one process for every file.
        If Me.Invoke(Function() frmOptions.cbDontMC.Checked) Then singlefileonly = True

        Dim cores As Integer
        If Not singlefileonly Then
            ' The process count is the smallest of the CPU count, numMaxCores when above 0, and
            ' the page count; for example, 8 CPUs, a maximum of 4 and 3 pages give 3 processes.
            cores = System.Environment.ProcessorCount
            Dim maxcores As Integer = Me.Invoke(Function() frmOptions.numMaxCores.Value)
            If maxcores > 0 Then cores = Math.Min(cores, maxcores)
            If totalpages < cores Then cores = totalpages


            ' Preserve keeps the old Process objects in their slots so UpdateProcMC can close them
            ' before replacing them.
            ReDim Preserve procs(cores - 1)
            Dim pagerange As List(Of String) = GetPageRanges(procs.Count, totalpages)
            For i = 0 To procs.Count - 1
                ' The three-digit part number makes the names sort in process order when ExitedMC
                ' sorts them, so "_Part_002" comes before "_Part_010".
                UpdateProcMC(procs(i), frmOptions.tbk2pdfpath.Text, optsMC & " -p " & pagerange(i) & " -o %s_Part_" & GetPaddedNumber(i + 1, 3), currfile)
            Next
        Else

            cores = 1
            ReDim Preserve procs(cores - 1)
            ' Uses the profile's option string unchanged, including any -p, since one process
            ' covers the whole file.
            optsMC = Me.Invoke(Function() frmMain.CurrentProfile.OptionString)
            For i = 0 To procs.Count - 1
                UpdateProcMC(procs(i), frmOptions.tbk2pdfpath.Text, optsMC & " -o %s_Part_" & GetPaddedNumber(i + 1, 3), currfile)
            Next

        End If

        'fortschrittsbalken
        ReDim procpercentages(procs.Count - 1)


        ' Grows the log array only when more processes are needed; slots from earlier files keep
        ' their text.
        If IsNothing(K2StringBuilders) OrElse procs.Count > K2StringBuilders.Count Then
            ReDim Preserve K2StringBuilders(procs.Count - 1)
        End If

        For i = 0 To procs.Count - 1
            If IsNothing(K2StringBuilders(i)) Then K2StringBuilders(i) = New System.Text.StringBuilder
        Next

        ConvertedFiles = New List(Of String)

        ProcsExited = 0

        AddTextFile(TimeStamp() & "CPU Cores found: " & System.Environment.ProcessorCount.ToString & "; Used CPU Cores: " & cores.ToString)
        AddTextAll(TimeStamp() & "Converting " & currfile & "...")
        AddTextFile(TimeStamp() & "--- " & currfile & " ---")

        Dim nr As Integer = 1
        ' All processes are configured before any starts; BeginOutputReadLine starts asynchronous
        ' reading that raises OutputDataReceived for each line.
        For Each p As Process In procs
            p.Start()
            p.BeginOutputReadLine()
            AddTextFile(TimeStamp() & "Thread " & nr.ToString & ": Launching k2pdfopt...")
            nr += 1
        Next

    End Sub

    Private Function GetProcNumber(ByRef p As Process) As Integer
        'Get number of process in array, f.ex. the 4th entry has nr. 3
        GetProcNumber = -1
        For i As Integer = 0 To procs.Count - 1
            If p Is procs(i) Then Return i + 1
        Next
    End Function


    Private Sub OutputDataReceivedMC(sender As Object, e As System.Diagnostics.DataReceivedEventArgs)

        ' Runs on a worker thread for each output line: it logs the raw text, then interprets
        ' known line types.
        Dim procnr As Integer = Me.GetProcNumber(sender)

        K2StringBuilders(procnr - 1).AppendLine(e.Data)

        Dim irows() As String = Split(e.Data, vbNewLine)
        For Each s As String In irows

            If s.Contains("written to") Then
                ' The name is the text between "written to" and the last "(". For "written to
                ' a.pdf (3 pages)" the Mid runs from the space after "to" up to the space before
                ' "(", and Trim leaves "a.pdf".
                Dim posofwr As Integer = InStr(s, "written to", CompareMethod.Binary) + "written to".Length

                Dim lastindex As Integer
                For i As Integer = s.Length - 1 To 0 Step -1
                    If s(i) = "(" Then
                        lastindex = i - 1
                        Exit For
                    End If
                Next
                Dim filename As String = Trim(Mid(s, posofwr, lastindex - posofwr + 1))
                SyncLock ConvertedFiles
                    ConvertedFiles.Add(filename)
                End SyncLock
                ' Each part that reports a file is counted toward the check in ExitedMC.
                AddTextFile(TimeStamp() & "Thread " & Me.GetProcNumber(sender) & ": Process done.")
            ElseIf s.Contains("SOURCE PAGE") Then
                ' Digits and spaces are collected backward from just before the first "of", then
                ' forward from just after it. For "SOURCE PAGE 7412 of 63717" this gives " 2147 ",
                ' reversed to " 7412 ", and " 63717", about 11.6 percent.
                Dim datapos As Integer = InStr(s, "of", CompareMethod.Binary)
                'Get 7412 from "SOURCE PAGE" 7412 of 63717
                Dim currpage As String = ""
                Dim p As Integer = datapos - 2

                Do While p >= 0 AndAlso (s(p) = " " Or IsNumeric(s(p)))
                    currpage = currpage & s(p)
                    p = p - 1
                Loop

                p = datapos + 1
                Dim totalpages As String = ""
                Do While p <= s.Length - 1 AndAlso (s(p) = " " Or IsNumeric(s(p)))
                    totalpages = totalpages & s(p)
                    p = p + 1
                Loop

                'Reverse currpage
                Dim revpage As String = ""
                For i = currpage.Length - 1 To 0 Step -1
                    revpage = revpage & currpage(i)
                Next

                ' A line that does not parse into numbers is ignored, so one odd line does not
                ' stop output handling.
                Try
                    procpercentages(procnr - 1) = CInt(revpage) / CInt(totalpages) * 100

                    ' The file bar shows the mean over all processes, and those not yet reporting
                    ' count as 0; for example, 50 and 0 give 25.
                    Dim aprpercentage As Double = procpercentages.Sum / procpercentages.Count

                    Me.Invoke(Sub() pgbFile.Value = Math.Min(Math.Max(CInt(aprpercentage), 0), 100))
                    AddTextFile(TimeStamp() & "Thread " & procnr & ": Converted page " & Trim(revpage) & " of " & Trim(totalpages) & ".")
                Catch ex As Exception

                End Try

            ElseIf s.Contains("Reading ") Then
                AddTextFile(TimeStamp() & "Thread " & Me.GetProcNumber(sender) & ": File is being read and " & vbCrLf & "page rotation is being detected (may take a while)...")

            ElseIf Microsoft.VisualBasic.Left(s, 2) = "**" Then
                'Error code
                AddTextFile(TimeStamp() & "Thread " & Me.GetProcNumber(sender) & ": ERROR: " & s)
            End If
        Next

        ' A soft cancel takes effect on the next output line of any process, which kills all of
        ' them.
        If DoExit AndAlso Not IsNothing(procs) Then
            For Each p As Process In procs
                Try
                    p.Kill()
                Catch ex As Exception

                End Try
            Next
        End If

    End Sub

    Public Sub CombineMultiplePDFs(ByVal fileNames() As String, ByVal outFile As String)

        ' Appends every page of each input, in array order, into outFile through PdfCopy; any
        ' exception ends the merge and sets ConversionError.
        Try

            ' open output Pdf document
            Dim outPdfPages As Integer = 0
            Dim outputDoc As iTextSharp.text.Document = Nothing

            ' open input Pdf documents
            Dim decpdfs As New ArrayList()

            ' create a writer for the outputstream
            Dim writer As iTextSharp.text.pdf.PdfCopy = Nothing

            ' for each Pdf document to merge
            For pdfIndex As Integer = 0 To fileNames.Length - 1
                ' open input Pdf document
                Dim inputPdf = New iTextSharp.text.pdf.PdfReader(fileNames(pdfIndex))
                decpdfs.Add(inputPdf)
                inputPdf.ConsolidateNamedDestinations()
                ' get the number of pages in the Pdf
                Dim iPDFPages As Integer = inputPdf.NumberOfPages
                outPdfPages += iPDFPages

                ' The first input sets the page size from its first page and opens the output, and
                ' FileMode.Create replaces an existing file.
                If pdfIndex = 0 Then
                    ' this is the first document, open output stream too
                    outputDoc = New iTextSharp.text.Document(inputPdf.GetPageSizeWithRotation(1))
                    writer = New iTextSharp.text.pdf.PdfCopy(outputDoc, New System.IO.FileStream(outFile, System.IO.FileMode.Create))

                    outputDoc.Open()
                End If

                'get page from input stream, and write to output one
                Dim pageNumber As Integer = 0
                ' PdfReader pages are numbered from 1, so the counter is raised before use and
                ' covers 1 through iPDFPages.
                While pageNumber < iPDFPages

                    pageNumber += 1
                    If writer IsNot Nothing Then
                        Dim page = writer.GetImportedPage(inputPdf, pageNumber)
                        writer.AddPage(page)
                    End If

                End While

                ' A form in any input is copied to the output as well.
                Dim form As iTextSharp.text.pdf.PRAcroForm = inputPdf.AcroForm
                If form IsNot Nothing AndAlso writer IsNot Nothing Then
                    writer.CopyAcroForm(inputPdf)
                End If

            Next

            If outputDoc IsNot Nothing Then outputDoc.Close()
            ' The readers are closed only after the output document has been closed.
            For Each inputPdf As iTextSharp.text.pdf.PdfReader In decpdfs
                inputPdf.Close()
            Next
        Catch
            ConversionError = True
        End Try

    End Sub

    Public Function NumberOfPDFPages(ByVal file As String) As Integer
        Dim reader As iTextSharp.text.pdf.PdfReader
        ' Throws for a missing or non-PDF file, and ConvertNextFileMC relies on that to detect
        ' DJVU and other files.
        reader = New iTextSharp.text.pdf.PdfReader(file)
        NumberOfPDFPages = reader.NumberOfPages
        reader.Close()
    End Function

    Private Sub ExitedMC(sender As Object, e As System.EventArgs)

        ' Increment returns the new count, so exactly one Exited handler per file sees the count
        ' reach procs.Count and runs the finishing steps.
        Dim exited As Integer = Threading.Interlocked.Increment(ProcsExited)

        If exited >= procs.Count Then
            'All parts of the file have been treated
            Dim currtime As Date = DateTime.Now
            Dim elaptime As TimeSpan = DateTime.Now - currtime
            ' Polls every 10 ms until each process has reported an output file or 5 seconds have
            ' passed, since output events can still be arriving after a process exits.
            Do
                elaptime = DateTime.Now - currtime
                Threading.Thread.Sleep(10)
            Loop Until elaptime.TotalSeconds > 5 Or ConvertedFiles.Count >= procs.Count
            'Wait for 5 seconds (raus wenn alle abgearbeitet)

            'Add eof symbol here

            For Each s As Text.StringBuilder In K2StringBuilders
                s.AppendLine("-----------------------------------------------------")
                s.AppendLine("-------------------------EOF-------------------------")
                s.AppendLine("-----------------------------------------------------")
            Next

            Dim skipclean As Boolean = False
            'TEMP: Though not every process might finish
            If ConvertedFiles.Count < procs.Count Then
                AddTextAll(TimeStamp() & "Not all parts appear to be there! Your document may be incomplete and the parts will be left in the output dictionary.")
                skipclean = True
            End If
            'TMEP ENDS

            Dim cfl As List(Of String) = Me.Invoke(Function() frmMain.CurrentFileList)
            Dim bfilename As String = cfl(CurrentFileNumber)

            If Not IsNothing(ConvertedFiles) AndAlso ConvertedFiles.Count <> 0 Then
                Dim outname As String
                'Only merge > 0 for multiple file (djvu) conversion
                If singlefileonly = False And ConvertedFiles.Count > 1 And Not IsDJVU Then
                    ConvertedFiles.Sort()
                    outname = GetOutputname(bfilename)
                    AddTextFile(TimeStamp() & "Merging output pdfs...This may take a while.")
                    ConversionError = False
                    CombineMultiplePDFs(ConvertedFiles.ToArray, outname)

                ElseIf IsDJVU Then
                    'Nothing to do here...
                    outname = ""
                Else

                    ' A single output is renamed beside the source, and the reset clears any error
                    ' left from an earlier file.
                    ConversionError = False
                    outname = ConvertedFiles(0)
                    ' The only output is renamed to "<name>_Complete.pdf" beside the source, the
                    ' same name the merge writes. An existing file of that name is deleted first.
                    If System.IO.File.Exists(GetOutputname(bfilename)) Then System.IO.File.Delete(GetOutputname(bfilename))
                    System.IO.File.Move(outname, GetOutputname(bfilename))
                    outname = GetOutputname(bfilename)
                End If

                'Move the complete file to convert out if set
                If Not ConversionError And Not IsDJVU Then


                    Dim mvconv As Boolean = Me.Invoke(Function() frmOptions.cbMoveConv.Checked)

                    If mvconv AndAlso System.IO.File.Exists(outname) Then
                        Dim mvpath As String = Me.Invoke(Function() frmOptions.tbConvPath.Text)
                        Dim mvfnm As String = System.IO.Path.GetFileName(outname)
                        Dim mvconvpath As String = ConvertMovePath(mvpath, outname)
                        Try
                            If Not System.IO.Directory.Exists(mvconvpath) Then System.IO.Directory.CreateDirectory(mvconvpath)
                            If System.IO.File.Exists(mvconvpath & mvfnm) Then System.IO.File.Delete(mvconvpath & mvfnm)
                            System.IO.File.Move(outname, mvconvpath & mvfnm)
                            AddTextAll(TimeStamp() & "Moved file to " & mvconvpath & mvfnm)
                        Catch
                            AddTextAll(TimeStamp() & "ERROR: Could not move output file!")
                        End Try
                    End If

                    'Delete the single part pdfs if set

                    If Not skipclean Then
                        For i = 0 To ConvertedFiles.Count - 1
                            If System.IO.File.Exists(ConvertedFiles(i)) Then System.IO.File.Delete(ConvertedFiles(i))
                        Next
                    End If

                ElseIf Not ConversionError And IsDJVU Then

                    ' Each DJVU part is moved on its own, with the target folder resolved from
                    ' that part's path.
                    Dim mvdjvu As Boolean = Me.Invoke(Function() frmOptions.cbMoveConv.Checked)
                    If mvdjvu Then

                        For Each s As String In ConvertedFiles
                            Dim mvpathdjvu As String = Me.Invoke(Function() frmOptions.tbConvPath.Text)
                            Dim mvfnmdjvu As String = System.IO.Path.GetFileName(s)
                            Dim mvconvpathdjvu As String = ConvertMovePath(mvpathdjvu, s)
                            Try
                                If Not System.IO.Directory.Exists(mvconvpathdjvu) Then System.IO.Directory.CreateDirectory(mvconvpathdjvu)
                                If System.IO.File.Exists(mvconvpathdjvu & mvfnmdjvu) Then System.IO.File.Delete(mvconvpathdjvu & mvfnmdjvu)
                                System.IO.File.Move(s, mvconvpathdjvu & mvfnmdjvu)
                                AddTextAll(TimeStamp() & "Moved file to " & mvconvpathdjvu & mvfnmdjvu)
                            Catch
                                AddTextAll(TimeStamp() & "ERROR: Could not move output file!")
                            End Try
                        Next


                    End If

                Else
                    ' Reached when CombineMultiplePDFs set ConversionError.
                    AddTextAll(TimeStamp() & "ERROR: Could not merge PDF files!")

                End If
            End If

            'Next file

            AddTextFile(TimeStamp() & bfilename & " done.")
            AddTextFile(TimeStamp() & "----------------------------")

            ' A cancel lets the current file finish, then stops; the next file is started through
            ' Invoke, on the UI thread.
            If CurrentFileNumber < cfl.Count - 1 AndAlso Not DoExit Then
                Me.Invoke(Sub() ConvertNextFileMC())
            Else
                Me.Invoke(Sub() stopConversion())
            End If

        End If

    End Sub
End Class
