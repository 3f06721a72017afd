' Tests of Form1: each does what a user does in the shown window and checks what the user would see.
Public Class Form1Tests

    <Fact>
    Sub StartShowsDefaults()
        Using form As Form1 = ShowForm1()
            Assert.NotNull(form.Icon)
            Assert.NotNull(Control(Of PictureBox)(form, "PictureBox1").Image)
            Assert.Equal("150", Control(Of ComboBox)(form, "cmbResolution").SelectedItem)
            Assert.Equal("就绪", Control(Of StatusStrip)(form, "StatusStrip1").Items("ToolStripStatusLabel1").Text)
            ' The tooltip component is not among form.Controls, so it is fetched by reflection as
            ' a non-public instance property of Form1 named ToolTip1.
            Dim toolTip As ToolTip = CType(GetType(Form1).GetProperty("ToolTip1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), ToolTip)
            Assert.StartsWith("请输入页码范围", toolTip.GetToolTip(Control(Of TextBox)(form, "TextBoxPageRange")))
        End Using
    End Sub

    <Fact>
    Sub BrowseButtonsFillThePaths()
        Dim pdf As String = SamplePdf()
        Dim folder As String = Path.GetDirectoryName(pdf)
        Using form As Form1 = ShowForm1()
            Click(form, "btnBrowsePdf", Sub(dialog)
                                            ' The first combo box in the dialog that accepts typed
                                            ' text (DropDown style) takes the full path, and
                                            ' pressing Open then fills txtPdfPath.
                                            dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = pdf
                                            dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
                                        End Sub)
            Assert.Equal(pdf, Control(Of TextBox)(form, "txtPdfPath").Text)

            Click(form, "btnBrowseOutput", Sub(dialog)
                                               ' Opens the folder tree down to the folder, as a user clicks through it.
                                               Dim tree As TreeView = dialog.Controls.OfType(Of TreeView)().First()
                                               Dim nodes As TreeNodeCollection = tree.Nodes
                                               Do
                                                   ' At each level, First takes the first node that is
                                                   ' the Desktop or MyComputer entry or whose tag, with
                                                   ' exactly one trailing slash, prefixes folder plus a
                                                   ' slash. For folder /tmp/fastpdf2png-tests/ab, the
                                                   ' tag /tmp becomes /tmp/ and matches, and the root
                                                   ' tag / trims to "" and becomes / again. The added
                                                   ' slash keeps a tag like /tmp/fast from matching
                                                   ' /tmp/fastpdf2png-tests.
                                                   Dim node As TreeNode = nodes.Cast(Of TreeNode)().First(Function(n) n.Tag.ToString() = "Desktop://" OrElse n.Tag.ToString() = "MyComputer://" OrElse
                                                                                                           (folder & "/").StartsWith(n.Tag.ToString().TrimEnd("/"c) & "/"))
                                                   tree.SelectedNode = node
                                                   node.Expand()
                                                   nodes = node.Nodes
                                               Loop Until tree.SelectedNode.Tag.ToString() = folder
                                               dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                                           End Sub)
            Assert.Equal(folder, Control(Of TextBox)(form, "txtOutputPath").Text)
        End Using
    End Sub

    <Fact>
    Sub DroppingFillsThePaths()
        Dim pdf As String = SamplePdf()
        Dim folder As String = Path.GetDirectoryName(pdf)
        Using form As Form1 = ShowForm1()
            ' Sends one path as FileDrop data through the box's IDropTarget, DragEnter first and
            ' then DragDrop, as a drag does. The effect starts as None, so a returned None means
            ' neither handler accepted the drop.
            Dim drop = Function(box As String, item As String) As DragDropEffects
                           Dim target As IDropTarget = Control(Of TextBox)(form, box)
                           Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, {item}), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
                           target.OnDragEnter(e)
                           target.OnDragDrop(e)
                           Return e.Effect
                       End Function
            Assert.Equal(DragDropEffects.Copy, drop("txtPdfPath", pdf))
            Assert.Equal(pdf, Control(Of TextBox)(form, "txtPdfPath").Text)
            Assert.Equal(DragDropEffects.Copy, drop("txtOutputPath", folder))
            Assert.Equal(folder, Control(Of TextBox)(form, "txtOutputPath").Text)
            ' A file is refused by the output box.
            Assert.Equal(DragDropEffects.None, drop("txtOutputPath", pdf))
            Assert.Equal(folder, Control(Of TextBox)(form, "txtOutputPath").Text)
        End Using
    End Sub

    <Fact>
    Sub ConvertsEveryPage()
        Dim pdf As String = SamplePdf()
        Dim output As String = Directory.CreateDirectory(Path.Combine(Path.GetDirectoryName(pdf), "out")).FullName
        Using form As Form1 = ShowForm1()
            Control(Of TextBox)(form, "txtPdfPath").Text = pdf
            Control(Of TextBox)(form, "txtOutputPath").Text = output
            Dim status As ToolStripItem = Control(Of StatusStrip)(form, "StatusStrip1").Items("ToolStripStatusLabel1")
            Dim shown As New List(Of String)()
            ' Every status text is recorded in order, so the whole progress sequence can be
            ' compared at once.
            AddHandler status.TextChanged, Sub() shown.Add(status.Text)

            Assert.Equal({"转换完成！是否打开输出文件夹？"}, Convert(form))

            ' Four pages give steps of 25%: after page 1 the status shows 1 of 4, that is 25%, and
            ' after page 4 it shows 100%. The progress bar is reset to 0 once the run ends.
            Assert.Equal({"正在转换: 25%", "正在转换: 50%", "正在转换: 75%", "正在转换: 100%", "转换完成！"}, shown)
            Assert.Equal(0, Control(Of ProgressBar)(form, "progressBar").Value)
            ' File names number pages from 1 with four digits, and Pages checks each file's size
            ' and which square it shows.
            Assert.Equal({"sample_page_0001.png", "sample_page_0002.png", "sample_page_0003.png", "sample_page_0004.png"}, Pages(output, 150))

            ' A range that selects no page means every page too, here at a DPI typed into the box.
            Control(Of TextBox)(form, "TextBoxPageRange").Text = " 0,x"
            Control(Of ComboBox)(form, "cmbResolution").Text = "100"
            Assert.Equal({"转换完成！是否打开输出文件夹？"}, Convert(form))
            ' At 100 dpi each page is 612 × 100 \ 72 = 850 by 792 × 100 \ 72 = 1100 pixels. Pages
            ' checks every PNG in output, so the four 150-dpi files must have been overwritten
            ' under the same names.
            Assert.Equal(4, Pages(output, 100).Length)
        End Using
    End Sub

    <Fact>
    Sub ConvertsThePageRangeAtTheChosenDpi()
        Dim pdf As String = SamplePdf()
        Dim output As String = Path.GetDirectoryName(pdf)
        Using form As Form1 = ShowForm1()
            Control(Of TextBox)(form, "txtPdfPath").Text = pdf
            Control(Of TextBox)(form, "txtOutputPath").Text = output
            ' At 72 dpi one point is one pixel, so pages come out at 612 by 792.
            Control(Of ComboBox)(form, "cmbResolution").SelectedItem = "72"
            ' Any order, a page named twice, a reversed and a non-numeric part that are skipped.
            Control(Of TextBox)(form, "TextBoxPageRange").Text = "3,1-2,2,4-3,x"

            Assert.Equal({"转换完成！是否打开输出文件夹？"}, Convert(form))

            ' From "3,1-2,2,4-3,x" the parts give 3, then 1 and 2, then 2 again; 4-3 and x add
            ' nothing. Only pages 1 to 3 are written, each once.
            Assert.Equal({"sample_page_0001.png", "sample_page_0002.png", "sample_page_0003.png"}, Pages(output, 72))
        End Using
    End Sub

    <Fact>
    Sub SameFolderOptionWritesBesideThePdf()
        Dim pdf As String = SamplePdf()
        Using form As Form1 = ShowForm1()
            Control(Of TextBox)(form, "txtPdfPath").Text = pdf
            ' With this box checked, the output box stays empty and the conversion still succeeds.
            Control(Of CheckBox)(form, "CheckBox_sametoinidir").Checked = True
            Control(Of TextBox)(form, "TextBoxPageRange").Text = "2"

            Assert.Equal({"转换完成！是否打开输出文件夹？"}, Convert(form))

            ' No DPI is chosen, so the default of 150 from StartShowsDefaults applies.
            Assert.Equal({"sample_page_0002.png"}, Pages(Path.GetDirectoryName(pdf), 150))
        End Using
    End Sub

    <Fact>
    Sub MistakesAreToldAndNothingIsWritten()
        Dim pdf As String = SamplePdf()
        Dim folder As String = Path.GetDirectoryName(pdf)
        ' The file has a .pdf name but text contents, so the failure comes from PDFium rejecting
        ' it on load rather than from the existence check.
        Dim notPdf As String = Path.Combine(folder, "x.pdf")
        File.WriteAllText(notPdf, "not a PDF")
        Using form As Form1 = ShowForm1()
            Dim pdfBox As TextBox = Control(Of TextBox)(form, "txtPdfPath")
            Dim outputBox As TextBox = Control(Of TextBox)(form, "txtOutputPath")

            ' Each mistake yields exactly one message box: a missing PDF, then an empty output
            ' path, then page 5 of a 4-page file.
            pdfBox.Text = Path.Combine(folder, "missing.pdf")
            outputBox.Text = folder
            Assert.Equal({"PDF 文件不存在。"}, Convert(form))

            pdfBox.Text = pdf
            outputBox.Text = ""
            Assert.Equal({"输出文件夹路径未设置！"}, Convert(form))

            outputBox.Text = folder
            Control(Of TextBox)(form, "TextBoxPageRange").Text = "1,5"
            Assert.Equal({"输出页码范围最大值超过了pdf总页码数，请重试！"}, Convert(form))

            pdfBox.Text = notPdf
            Control(Of TextBox)(form, "TextBoxPageRange").Text = ""
            Assert.StartsWith("转换失败: ", Convert(form).Single())

            ' No PNG exists even after the "1,5" attempt, whose page 1 is valid, so the range is
            ' checked before any page is written.
            Assert.Empty(Directory.GetFiles(folder, "*.png"))
        End Using
    End Sub

    <Fact>
    Sub YesOpensTheOutputFolder()
        ' The start command puts stubs/ on PATH, where explorer.exe stands in for Windows Explorer.
        Dim stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs"))
        ' Putting stubs first on PATH makes its programs win the lookup. The change lasts for the
        ' whole process, and the assembly attribute in Ui.vb keeps tests from running side by
        ' side.
        Environment.SetEnvironmentVariable("PATH", stubs & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Dim pdf As String = SamplePdf()
        Using form As Form1 = ShowForm1()
            Control(Of TextBox)(form, "txtPdfPath").Text = pdf
            Control(Of CheckBox)(form, "CheckBox_sametoinidir").Checked = True
            Control(Of TextBox)(form, "TextBoxPageRange").Text = "1"

            ' The reply "Yes" picks the box's Yes button instead of the default No, so the
            ' folder-opening branch runs.
            Assert.Equal({"转换完成！是否打开输出文件夹？"}, Convert(form, "Yes"))
        End Using
    End Sub

    <Fact>
    Sub Button1OpensTheIntroduction()
        Using form As Form1 = ShowForm1()
            Dim title As String = Nothing, qr As Image = Nothing, text As String = Nothing
            ' Click requires the callback to close the window, or it would stay open for later
            ' timer ticks.
            Click(form, "Button1", Sub(window)
                                       title = window.Text
                                       Dim table As Control = window.Controls(0)
                                       ' Single throws unless the window's first control holds
                                       ' exactly one picture box and one text box.
                                       qr = table.Controls.OfType(Of PictureBox)().Single().Image
                                       text = table.Controls.OfType(Of TextBox)().Single().Text
                                       window.Close()
                                   End Sub)
            Assert.Equal("软件介绍及打赏", title)
            ' The QR image must be square and not empty.
            Assert.True(qr.Width = qr.Height AndAlso qr.Width > 0)
            Assert.Contains("PDF转PNG", text)
        End Using
    End Sub

End Class
