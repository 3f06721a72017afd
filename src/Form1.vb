' Converts a PDF into one PNG file per page, either for the whole document or for a typed page
' list. Load attaches the drag-drop and browse handlers that fill the source-path and
' output-folder text boxes. The convert handler reads those boxes, the resolution combo box, the
' same-folder check box and the page-range text, and gets the page list from ParsePageRange. It
' then renders with PdfiumViewer on a worker task, while Progress(Of Integer) carries each
' finished count back to the UI thread for the bar and status label. A separate button builds an
' information window with a QR code at runtime.
Imports System.IO
Imports System.Drawing.Imaging
Imports PdfiumViewer
Imports QRCoder

Public Class Form1

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' 设置ToolTip
        ToolTip1.AutoPopDelay = 5000
        ToolTip1.InitialDelay = 10
        ToolTip1.ReshowDelay = 500
        ToolTip1.ShowAlways = True

        ToolTip1.SetToolTip(TextBoxPageRange, "请输入页码范围，例如 1-5,7,9-12。" & vbCrLf & "注意使用英文逗号隔开，页码指的是包含头尾" & vbCrLf & "默认不输入的时候则输出全部页面。")

        ' 拖拽功能绑定
        AddHandler txtPdfPath.DragEnter, AddressOf TxtPdfPath_DragEnter
        AddHandler txtPdfPath.DragDrop, AddressOf TxtPdfPath_DragDrop

        AddHandler btnBrowsePdf.Click, AddressOf BtnBrowsePdf_Click

        ' 拖拽功能绑定
        AddHandler txtOutputPath.DragEnter, AddressOf TxtOutputPath_DragEnter
        AddHandler txtOutputPath.DragDrop, AddressOf TxtOutputPath_DragDrop

        AddHandler btnBrowseOutput.Click, AddressOf BtnBrowseOutput_Click

        ' The convert handler parses this combo box's text with Integer.Parse, so every item must
        ' be a plain whole number.
        cmbResolution.SelectedIndex = 2 ' 设置默认选中150

        AddHandler btnConvert.Click, AddressOf BtnConvert_Click

        AddHandler Button1.Click, AddressOf Button1_Click

    End Sub

    ''' <summary>
    ''' Any dropped file gets the copy cursor whatever its extension, because the path is only
    ''' checked with File.Exists when converting.
    ''' </summary>
    Private Sub TxtPdfPath_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    ' 拖拽进入事件处理
    Private Sub TxtOutputPath_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        ' Only the first dropped item decides, and it must be an existing folder. If the drag
        ' carries no file list, Effect keeps the value the framework passed in.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
            If files.Length > 0 AndAlso Directory.Exists(files(0)) Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.None
            End If
        End If
    End Sub

    ' 拖拽放下事件处理
    Private Sub TxtOutputPath_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())

        ' Other dropped items are ignored, and a dropped file leaves the text unchanged.
        If files.Length > 0 AndAlso Directory.Exists(files(0)) Then
            CType(sender, TextBox).Text = files(0)
        End If
    End Sub

    Private Sub TxtPdfPath_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
        ' Only the first dropped path is kept.
        CType(sender, TextBox).Text = files(0)
    End Sub

    Private Sub BtnBrowsePdf_Click(ByVal sender As Object, ByVal e As EventArgs)
        Using openFileDialog As New OpenFileDialog()
            openFileDialog.Filter = "PDF 文件 (*.pdf)|*.pdf"
            If openFileDialog.ShowDialog() = DialogResult.OK Then
                ' The text box is looked up by its Name among the form's direct child controls, so
                ' renaming it or moving it into a container would break this lookup.
                CType(Controls("txtPdfPath"), TextBox).Text = openFileDialog.FileName
            End If
        End Using
    End Sub

    Private Sub BtnBrowseOutput_Click(ByVal sender As Object, ByVal e As EventArgs)
        Using folderBrowserDialog As New FolderBrowserDialog()
            If folderBrowserDialog.ShowDialog() = DialogResult.OK Then
                CType(Controls("txtOutputPath"), TextBox).Text = folderBrowserDialog.SelectedPath
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Builds an ascending, duplicate-free list of one-based page numbers. Pieces that do not
    ''' parse, ranges with start below 1 or end before start, and single values below 1 are skipped
    ''' without error. For example, "3, 1-2,2,5-3,x" gives 3, 1, 2, 2 and drops "5-3" and "x", which
    ''' yields [1, 2, 3]. Empty input gives an empty list.
    ''' </summary>
    Private Function ParsePageRange(pageRange As String) As List(Of Integer)
        ' The set absorbs overlaps such as "1-3,2", so no page is rendered twice.
        Dim pageNumbers As New HashSet(Of Integer)()
        Dim parts As String() = pageRange.Split(","c)

        For Each part As String In parts
            If part.Contains("-"c) Then
                ' Only the first two pieces are read, so "1-4-9" acts as "1-4". "5-" and "-3" fail
                ' TryParse and are skipped.
                Dim range As String() = part.Split("-"c)
                Dim start As Integer
                Dim [end] As Integer
                If Integer.TryParse(range(0).Trim(), start) AndAlso Integer.TryParse(range(1).Trim(), [end]) Then
                    If start > 0 AndAlso [end] >= start Then
                        For i As Integer = start To [end]
                            If i > 0 Then pageNumbers.Add(i)
                        Next
                    End If
                End If
            Else
                Dim singlePage As Integer
                If Integer.TryParse(part.Trim(), singlePage) AndAlso singlePage > 0 Then
                    pageNumbers.Add(singlePage)
                End If
            End If
        Next

        ' Sorting makes the conversion and the progress order follow page order rather than typing
        ' order.
        Dim sortedPageNumbers As List(Of Integer) = pageNumbers.ToList()
        sortedPageNumbers.Sort()

        Return sortedPageNumbers
    End Function

    Private Sub Button1_Click(sender As Object, e As EventArgs)


        Dim payload As String = "wxp://f2f0EXAMPLEPAYCODE000000000000000000000000"
        Dim qrGenerator As New QRCodeGenerator()
        ' Error correction level Q is used, and GetGraphic(8) draws each QR module as 8 by 8
        ' pixels.
        Dim qrCodeData As QRCodeData = qrGenerator.CreateQrCode(payload, QRCodeGenerator.ECCLevel.Q)
        Dim qrCode As New QRCode(qrCodeData)
        Dim qrCodeImage As Bitmap = qrCode.GetGraphic(8)


        Dim newForm As New Form()
        newForm.Text = "软件介绍及打赏"
        newForm.StartPosition = FormStartPosition.CenterScreen
        newForm.FormBorderStyle = FormBorderStyle.Fixed3D
        newForm.MinimizeBox = False
        newForm.MaximizeBox = False


        Dim tableLayoutPanel As New TableLayoutPanel()
        tableLayoutPanel.Dock = DockStyle.Fill
        tableLayoutPanel.ColumnCount = 2
        tableLayoutPanel.RowCount = 1
        ' Percent styles are proportional to each other, so two equal values split the width
        ' evenly.
        tableLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 48)) ' 48% for the QR code image
        tableLayoutPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 48)) ' 48% for the TextBox
        tableLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 100))


        Dim pictureBox As New PictureBox()
        pictureBox.Image = qrCodeImage
        ' AutoSize sizes the picture box to the bitmap instead of scaling the bitmap.
        pictureBox.SizeMode = PictureBoxSizeMode.AutoSize
        pictureBox.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left


        Dim textBox As New TextBox()
        textBox.Multiline = True
        textBox.ReadOnly = True
        textBox.Text = "该软件是PDF转PNG软件，版本V2.0，由公众号@示例作者 原创开发，用户可以免费使用。" & vbCrLf & vbCrLf &
                    "小提示：路径支持拖拽加载！" & vbCrLf & vbCrLf &
                    "如果对你有用，你可以微信扫描左边的二维码进行打赏！" & vbCrLf & vbCrLf &
                    "愿君长壮健， 共阅世情非" & vbCrLf &
                    "时时是好时， 日日是好日" & vbCrLf & vbCrLf & vbCrLf &
                     "2024.08.09 完成"
        textBox.Dock = DockStyle.Fill
        textBox.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right


        tableLayoutPanel.Controls.Add(pictureBox, 0, 0)
        tableLayoutPanel.Controls.Add(textBox, 1, 0)


        newForm.Controls.Add(tableLayoutPanel)
        newForm.ClientSize = New System.Drawing.Size(800, 400)


        ' ShowDialog blocks this handler until the window is closed.
        newForm.ShowDialog()

    End Sub

    ''' <summary>
    ''' Async Sub, so code after each Await resumes on the UI thread and may touch controls
    ''' directly.
    ''' </summary>
    Private Async Sub BtnConvert_Click(sender As Object, e As EventArgs)

        Dim pdfPath As String = CType(Controls("txtPdfPath"), TextBox).Text
        Dim outputFolder As String = CType(Controls("txtOutputPath"), TextBox).Text
        ' The parse runs before the Try block, so non-numeric text throws out of the handler
        ' instead of reaching the failure message box.
        Dim resolution As Integer = Integer.Parse(CType(Controls("cmbResolution"), ComboBox).Text)
        Dim progressBar As ProgressBar = CType(Controls("progressBar"), ProgressBar)
        Dim lblProgress As Label = CType(Controls("lblProgress"), Label)

        If Not File.Exists(pdfPath) Then
            MessageBox.Show("PDF 文件不存在。")
            Exit Sub
        End If

        ' When checked, the output box is ignored and images go next to the source PDF.
        If CType(Controls("CheckBox_sametoinidir"), CheckBox).Checked Then
            outputFolder = Path.GetDirectoryName(pdfPath)
        Else
            outputFolder = CType(Controls("txtOutputPath"), TextBox).Text
        End If

        If Not Directory.Exists(outputFolder) Then
            MessageBox.Show("输出文件夹路径未设置！")
            Exit Sub
        End If

        Dim pageRange As String = TextBoxPageRange.Text
        Dim selectedPages As List(Of Integer)
        Dim totalPagesToProcess As Integer
        Dim maxPageNumber As Integer

        ' Empty text, or text that selects no page, means every page. totalPagesToProcess = 0
        ' selects the whole-document branch below.
        If Not String.IsNullOrEmpty(TextBoxPageRange.Text) Then
            selectedPages = ParsePageRange(pageRange)
            totalPagesToProcess = selectedPages.Count
            ' DefaultIfEmpty makes Max return 0 instead of throwing when nothing parsed, which
            ' passes the page-count check below.
            maxPageNumber = selectedPages.DefaultIfEmpty().Max()
        Else
            maxPageNumber = 0
            totalPagesToProcess = 0
        End If

        Try
            ' The button is disabled while the worker runs so a second click cannot start an
            ' overlapping conversion.
            btnConvert.Enabled = False
            Using pdfDocument As PdfDocument = PdfDocument.Load(pdfPath)

                ' Only the largest page needs checking, because the parser already drops anything
                ' below 1. For example, "2-9" on a 5-page file gives 9 > 5, so nothing is
                ' rendered.
                If maxPageNumber > pdfDocument.PageCount Then
                    MessageBox.Show("输出页码范围最大值超过了pdf总页码数，请重试！")
                    Exit Sub
                End If


                If totalPagesToProcess = 0 Then
                    progressBar.Maximum = pdfDocument.PageCount
                    ' The Progress object is created on the UI thread, so Report calls from the
                    ' worker post this callback back to that thread. For example, 3 of 8 pages
                    ' gives Math.Round(37.5) = 38%.
                    Dim progress As New Progress(Of Integer)(Sub(value)
                                                                 progressBar.Value = value
                                                                 ToolStripStatusLabel1.Text = $"正在转换: {Math.Round(value / pdfDocument.PageCount * 100)}%"
                                                             End Sub)

                    Await Task.Run(Sub()
                                       ' Render takes zero-based indexes, while file names use
                                       ' one-based numbers padded by "D4". Index 0 of report.pdf
                                       ' is written as report_page_0001.png.
                                       For i As Integer = 0 To pdfDocument.PageCount - 1
                                           Dim renderFlags As PdfRenderFlags = PdfRenderFlags.Annotations Or PdfRenderFlags.CorrectFromDpi
                                           ' The same value is used for horizontal and vertical
                                           ' DPI. Using disposes each page bitmap before the next
                                           ' page is rendered.
                                           Using image As Image = pdfDocument.Render(i, resolution, resolution, renderFlags)
                                               Dim fileName As String = Path.GetFileNameWithoutExtension(pdfPath)
                                               Dim outputPath As String = Path.Combine(outputFolder, $"{fileName}_page_{(i + 1).ToString("D4")}.png")
                                               image.Save(outputPath, ImageFormat.Png)
                                           End Using
                                           ' The count of finished pages is reported, so the last
                                           ' report equals progressBar.Maximum.
                                           CType(progress, IProgress(Of Integer)).Report(i + 1)
                                       Next
                                   End Sub)
                Else
                    progressBar.Maximum = totalPagesToProcess
                    Dim progress As New Progress(Of Integer)(Sub(value)
                                                                 progressBar.Value = value
                                                                 ToolStripStatusLabel1.Text = $"正在转换: {Math.Round(value / totalPagesToProcess * 100)}%"
                                                             End Sub)

                    Await Task.Run(Sub()
                                       Dim counter As Integer = 0
                                       For Each pageNumber As Integer In selectedPages
                                           ' Converts the one-based page number to the index
                                           ' Render expects. The file name still uses the page
                                           ' number, so page 7 gives _page_0007 in both branches.
                                           Dim i As Integer = pageNumber - 1
                                           Dim renderFlags As PdfRenderFlags = PdfRenderFlags.Annotations Or PdfRenderFlags.CorrectFromDpi
                                           Using image As Image = pdfDocument.Render(i, resolution, resolution, renderFlags)
                                               Dim fileName As String = Path.GetFileNameWithoutExtension(pdfPath)
                                               Dim outputPath As String = Path.Combine(outputFolder, $"{fileName}_page_{(i + 1).ToString("D4")}.png")
                                               image.Save(outputPath, ImageFormat.Png)
                                           End Using
                                           ' The position in the list is reported, not the page
                                           ' number, because the bar's Maximum is the number of
                                           ' selected pages. For example, the first of pages 4, 9
                                           ' and 12 reports 1 of 3, which shows 33%.
                                           CType(progress, IProgress(Of Integer)).Report(counter + 1)
                                           counter += 1
                                       Next
                                   End Sub)
                End If

                ' Runs only after every page has been written, back on the UI thread.
                ToolStripStatusLabel1.Text = "转换完成！"
                Dim result As DialogResult = MessageBox.Show("转换完成！是否打开输出文件夹？", "完成", MessageBoxButtons.YesNo)
                If result = DialogResult.Yes Then
                    Process.Start("explorer.exe", outputFolder)
                End If
            End Using
        Catch ex As Exception
            ' Failures in loading or rendering land here, including those thrown inside the
            ' worker, which Await rethrows.
            MessageBox.Show("转换失败: " & ex.Message)
        Finally
            ' Reached on success, failure and the page-count exit. The exits before Try never
            ' changed the bar or the button.
            progressBar.Value = 0
            ' Only lblProgress is cleared here, so the status strip keeps its last message.
            lblProgress.Text = ""
            btnConvert.Enabled = True
        End Try
    End Sub
End Class
