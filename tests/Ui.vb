' Drives a shown Form1 as a user would: types into its boxes, clicks its buttons and answers the
' windows that open (message boxes, file dialogs and Form1's own windows are in Application.OpenForms).
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Ui

    ' Every sample folder lies below this one, which each run starts anew.
    ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "fastpdf2png-tests")

    Sub New()
        If Directory.Exists(Root) Then Directory.Delete(Root, True)
    End Sub

    Function ShowForm1() As Form1
        ' Form1 awaits its conversion, so the test thread posts back to itself like a UI thread.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim form As New Form1()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Function Control(Of T As Control)(form As Form, name As String) As T
        Return CType(form.Controls(name), T)
    End Function

    ''' <summary>
    ''' Clicks the named button and hands each window that opens to answer, which must close it.
    ''' Returns once at least one was answered, so a conversion's work in the background is done.
    ''' </summary>
    Sub Click(form As Form, buttonName As String, answer As Action(Of Form))
        Dim answered As New HashSet(Of Form)()
        Using timer As New System.Windows.Forms.Timer() With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each window As Form In Application.OpenForms.OfType(Of Form)().ToList()
                                           If window IsNot form AndAlso window.Visible AndAlso answered.Add(window) Then answer(window)
                                       Next
                                   End Sub
            timer.Start()
            Control(Of Button)(form, buttonName).PerformClick()
            Dim deadline As Date = Now.AddMinutes(1)
            Do While answered.Count = 0 AndAlso Now < deadline
                Application.DoEvents()
                Thread.Sleep(10)
            Loop
        End Using
    End Sub

    ''' <summary>Clicks "一键转换", answers each message box with reply (else its only button) and returns their texts.</summary>
    Function Convert(form As Form, Optional reply As String = "No") As List(Of String)
        Dim texts As New List(Of String)()
        Click(form, "btnConvert", Sub(box)
                                      ' Mono's message box keeps its text in this field.
                                      texts.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                      Dim buttons As IEnumerable(Of Button) = box.Controls.OfType(Of Button)()
                                      Dim button As Button = If(buttons.FirstOrDefault(Function(b) b.Text = reply), buttons.First())
                                      button.PerformClick()
                                  End Sub)
        Return texts
    End Function

    ''' <summary>A new folder holding a copy of the sample PDF (4 pages of 612×792 pt; page N has a black square at x = 100N - 50 pt).</summary>
    Function SamplePdf() As String
        Dim folder As String = Path.Combine(Root, Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Dim pdf As String = Path.Combine(folder, "sample.pdf")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "sample.pdf"), pdf)
        Return pdf
    End Function

    ''' <summary>The PNG files in folder, once each is seen to be its own page of the sample at dpi.</summary>
    Function Pages(folder As String, dpi As Integer) As String()
        Dim pngs As String() = Directory.GetFiles(folder, "*.png").OrderBy(Function(f) f).ToArray()
        For Each png As String In pngs
            Dim page As Integer = Integer.Parse(png.Substring(png.Length - 8, 4))
            Using image As New Bitmap(png)
                Assert.Equal(New Size(612 * dpi \ 72, 792 * dpi \ 72), image.Size)
                Assert.Equal({page}, Enumerable.Range(1, 4).Where(Function(n) image.GetPixel((100 * n - 10) * dpi \ 72, 652 * dpi \ 72).R < 128))
            End Using
        Next
        Return pngs.Select(Function(f) Path.GetFileName(f)).ToArray()
    End Function

End Module
