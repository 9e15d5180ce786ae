' Turns a chart into a one-page PDF for preview: it renders the chart to PNG in memory, decodes
' that into a bitmap, draws it at the chart's current size, saves it, and loads it into the
' viewer.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Imports System.Drawing.Printing
Imports System.Printing
Imports System.Windows.Xps
Imports System.Windows.Xps.Packaging
Imports System.IO


Imports C1.WPF
Imports C1.WPF.C1Chart
Imports C1.WPF.C1Chart.Extended
Public Class Window_PrintView
    Sub New(_c1chart As C1Chart)

        ' 此调用是设计器所必需的。
        InitializeComponent()
        ' 在 InitializeComponent() 调用之后添加任何初始化。

        Dim mstream As New MemoryStream()
        _c1chart.SaveImage(mstream, ImageFormat.Png)
        ' This rewinds the stream after SaveImage, so that the decoder reads the PNG from its
        ' first byte.
        mstream.Position = 0
        Dim bmsource As New BitmapImage()
        bmsource.BeginInit()
        bmsource.StreamSource = mstream
        bmsource.EndInit()
        Dim recourceImage As New WriteableBitmap(bmsource)
        Dim doc As New C1.WPF.Pdf.C1PdfDocument
        doc.DrawImage(recourceImage, New Rect(0, 0, _c1chart.ActualWidth, _c1chart.ActualHeight), C1.WPF.Pdf.ContentAlignment.TopRight, Stretch.None)
        ' The relative name resolves against the working directory, so each preview overwrites the
        ' file from the one before.
        Dim filename As String = "ChartImage.pdf"
        doc.[Save](filename)

        c1ReportViewer1.LoadDocument(filename)
    End Sub
End Class
