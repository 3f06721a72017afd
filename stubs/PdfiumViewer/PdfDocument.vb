' Stand-in for the PdfiumViewer library, which no registry serves here. It holds only what Form1.vb
' calls, and renders for real through the PDFium native library (libpdfium.so of the NuGet package
' bblanchon.PDFium.Linux, copied beside the program by PdfiumViewer.vbproj).

<Flags>
Public Enum PdfRenderFlags
    ' The same bit as PDFium's FPDF_ANNOT, so it is handed on as it is.
    Annotations = &H1
    ' Not a PDFium flag: the image size always follows the DPI here.
    CorrectFromDpi = &H10000
End Enum

Public Class PdfDocument
    Implements IDisposable

    Private _document As IntPtr
    Private ReadOnly _pageCount As Integer

    Shared Sub New()
        FPDF_InitLibrary()
    End Sub

    Private Sub New(document As IntPtr)
        _document = document
        _pageCount = FPDF_GetPageCount(document)
    End Sub

    ''' <summary>Opens a PDF file; a file that PDFium cannot read as a PDF throws.</summary>
    Public Shared Function Load(path As String) As PdfDocument
        Dim document As IntPtr = FPDF_LoadDocument(path, IntPtr.Zero)
        If document = IntPtr.Zero Then
            Throw New Exception($"Cannot open the PDF ""{path}"" (PDFium error {FPDF_GetLastError()}).")
        End If
        Return New PdfDocument(document)
    End Function

    Public ReadOnly Property PageCount As Integer
        Get
            Return _pageCount
        End Get
    End Property

    ''' <summary>
    ''' Renders a page (zero-based) on white, at the page's size in points × dpi / 72.
    ''' </summary>
    Public Function Render(page As Integer, dpiX As Single, dpiY As Single, flags As PdfRenderFlags) As Image
        Dim pdfPage As IntPtr = FPDF_LoadPage(_document, page)
        If pdfPage = IntPtr.Zero Then
            Throw New ArgumentOutOfRangeException(NameOf(page))
        End If
        Try
            Dim width As Integer = CInt(FPDF_GetPageWidthF(pdfPage) * dpiX / 72)
            Dim height As Integer = CInt(FPDF_GetPageHeightF(pdfPage) * dpiY / 72)
            Dim bitmap As New Bitmap(width, height, PixelFormat.Format32bppArgb)
            Using graphics As Graphics = Graphics.FromImage(bitmap)
                graphics.Clear(Color.White)
            End Using
            ' GDI+'s 32bppArgb lies in memory as PDFium's BGRA, so PDFium draws straight into it.
            Dim data As BitmapData = bitmap.LockBits(New Rectangle(0, 0, width, height), ImageLockMode.ReadWrite, bitmap.PixelFormat)
            Dim pdfBitmap As IntPtr = FPDFBitmap_CreateEx(width, height, FPDFBitmap_BGRA, data.Scan0, data.Stride)
            FPDF_RenderPageBitmap(pdfBitmap, pdfPage, 0, 0, width, height, 0, CInt(flags And PdfRenderFlags.Annotations))
            FPDFBitmap_Destroy(pdfBitmap)
            bitmap.UnlockBits(data)
            Return bitmap
        Finally
            FPDF_ClosePage(pdfPage)
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If _document <> IntPtr.Zero Then
            FPDF_CloseDocument(_document)
            _document = IntPtr.Zero
        End If
    End Sub

    Private Const FPDFBitmap_BGRA As Integer = 4

    Private Declare Sub FPDF_InitLibrary Lib "pdfium" ()
    Private Declare Function FPDF_LoadDocument Lib "pdfium" (<MarshalAs(UnmanagedType.LPUTF8Str)> path As String, password As IntPtr) As IntPtr
    Private Declare Function FPDF_GetLastError Lib "pdfium" () As UInteger
    Private Declare Function FPDF_GetPageCount Lib "pdfium" (document As IntPtr) As Integer
    Private Declare Function FPDF_LoadPage Lib "pdfium" (document As IntPtr, index As Integer) As IntPtr
    Private Declare Function FPDF_GetPageWidthF Lib "pdfium" (page As IntPtr) As Single
    Private Declare Function FPDF_GetPageHeightF Lib "pdfium" (page As IntPtr) As Single
    Private Declare Function FPDFBitmap_CreateEx Lib "pdfium" (width As Integer, height As Integer, format As Integer, firstScan As IntPtr, stride As Integer) As IntPtr
    Private Declare Sub FPDF_RenderPageBitmap Lib "pdfium" (bitmap As IntPtr, page As IntPtr, x As Integer, y As Integer, width As Integer, height As Integer, rotate As Integer, flags As Integer)
    Private Declare Sub FPDFBitmap_Destroy Lib "pdfium" (bitmap As IntPtr)
    Private Declare Sub FPDF_ClosePage Lib "pdfium" (page As IntPtr)
    Private Declare Sub FPDF_CloseDocument Lib "pdfium" (document As IntPtr)
End Class
