' Demo form that lets the user set every visible option of BarcodeControl1 through text boxes,
' combo boxes and check boxes, then render the barcode in several ways. Each control's change
' event copies its value straight into one property of the control. The buttons save the barcode
' to a bitmap, copy it to the clipboard, draw it on the form, print it, or show the control's
' About text.
Imports System.Drawing.Printing
Imports Barcodes.Barcode

Partial Public Class Form1

    Public Sub New()
        InitializeComponent()
        ' Load is wired by hand after InitializeComponent, so the designer-created controls exist
        ' before the load handler runs.
        AddHandler Load, AddressOf Form1_Load
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        BarcodeControl1.BarText = TextBox1.Text
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' The combo index is assigned directly as the property value, so the order of the items in
        ' ComboBox1 (and in ComboBox2 to ComboBox5 below) must match the order of values the
        ' property expects.
        BarcodeControl1.BarType = ComboBox1.SelectedIndex
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        BarcodeControl1.BarAlign = ComboBox2.SelectedIndex
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        BarcodeControl1.TextAlign = ComboBox3.SelectedIndex
    End Sub

    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        ' Each combo position stands for a quarter turn: index 2 gives 2 * 90 = 180 degrees.
        BarcodeControl1.Orientation = ComboBox4.SelectedIndex * 90
    End Sub

    Private Sub ComboBox5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox5.SelectedIndexChanged
        BarcodeControl1.Code128CharSet = ComboBox5.SelectedIndex
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Each check box maps its Checked state one-to-one onto a Boolean property of the control.
        BarcodeControl1.CalcCheck = CheckBox1.Checked
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        BarcodeControl1.ShowCheck = CheckBox2.Checked
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        BarcodeControl1.ShowGuard = CheckBox3.Checked
    End Sub

    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        BarcodeControl1.ShowText = CheckBox4.Checked
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        BarcodeControl1.ShowStSt = CheckBox5.Checked
    End Sub

    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox6.CheckedChanged
        BarcodeControl1.TextBottomTop = CheckBox6.Checked
    End Sub

    Private Sub CheckBox7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox7.CheckedChanged
        BarcodeControl1.TxtFullIndents = CheckBox7.Checked
    End Sub

    Private Sub CheckBox8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox8.CheckedChanged
        BarcodeControl1.ShowQuietZone = CheckBox8.Checked
    End Sub

    Private Sub CheckBox9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox9.CheckedChanged
        BarcodeControl1.NonPrintingToTxt = CheckBox9.Checked
    End Sub

    ' SaveToImageFile example
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim lngWidth As Double
        ' lngWidth is passed in and then used as the image width, so this call has to fill it with
        ' the barcode width in pixels.
        BarcodeControl1.GetBarcodeWidth(2, 1, 1, Dimensions.dmPixels, Dimensions.dmPixels, lngWidth)
        ' The bitmap is as wide as the width computed above and 100 pixels high, at 96 dpi.
        BarcodeControl1.SaveToImageFile(lngWidth, 100, "c:\Barcode.bmp", 96, Dimensions.dmPixels)
    End Sub

    ' CopyToClipboard example
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        BarcodeControl1.CopyToClipboard(250, 100)
    End Sub

    ' DrawToSize example
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim formGraphics As Graphics
        ' Drawing through CreateGraphics is not kept by the form, so the barcode disappears the
        ' next time the form repaints.
        formGraphics = Me.CreateGraphics()
        BarcodeControl1.DrawBarcodeToSize(300, 5, 250, 100, Dimensions.dmPixels, formGraphics)
        ' Disposing releases the Graphics object made by CreateGraphics.
        formGraphics.Dispose()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Try
            Dim pd As New System.Drawing.Printing.PrintDocument()
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            ' Print raises PrintPage, and because the handler never sets HasMorePages, only one
            ' page is printed; errors such as a missing printer end up in the message box.
            pd.Print()
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object, _
                     ByVal ev As PrintPageEventArgs)
        Dim lngWidth As Double
        ' The printer's own resolution is passed in so that the width, returned in millimetres,
        ' matches the device that will draw it.
        BarcodeControl1.GetBarcodeWidth(0.5, CInt(ev.Graphics.DpiX), CInt(ev.Graphics.DpiY), Dimensions.dmMM, Dimensions.dmMM, lngWidth)

        ' left 10 mm, top 10 mm, the rounded width and a height of 25 mm
        BarcodeControl1.DrawBarcodeToSize(10, 10, lngWidth, 25, Dimensions.dmMM, ev.Graphics)
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim OurBarcode As BarcodeControl
        ' A fresh control that is never placed on the form keeps its default property values, so
        ' the saved file ignores the user's settings.
        OurBarcode = New BarcodeControl
        OurBarcode.SaveToImageFile(250, 100, "c:\Barcode.bmp", 96, Dimensions.dmPixels)
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        MessageBox.Show(BarcodeControl1.About())
    End Sub
End Class
