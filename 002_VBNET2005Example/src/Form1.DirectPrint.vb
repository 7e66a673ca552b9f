' Prints a barcode through a PrintDocument using one shared Barcode object. Form load sets it to
' Code 39 with a checksum, fixed margins, height and DPI. The Print button opens the print dialog
' and starts the job. BeginPrint then loads and checks the text box contents, and PrintPage draws
' the barcode onto the page graphics.
Imports VB.NET_2005_Example.Barcodes
Imports System.Drawing.Printing

Partial Public Class Form1

    Dim WithEvents PD As New PrintDocument
    Dim WithEvents aCode As Barcodes.Barcode

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        aCode = New Barcode

        aCode.BarcodeDirection = Barcode.Direction.Left_to_Right
        aCode.Encoding = Barcode.Encodings.Code_39

        aCode.HumanFont = New Font("Verdana", 10)
        aCode.ChecksumAdd = True

        aCode.DrawHumanChecksum = True


        aCode.LeftMargin = 10
        aCode.RightMargin = 10
        aCode.TopMargin = 10
        aCode.BottomMargin = 10

        aCode.BarcodeWidth = 0

        aCode.BarcodeHeight = 100

        aCode.DefaultDPI = 300

        ' This default is replaced by the text box contents in PD_BeginPrint before anything is
        ' drawn.
        aCode.BarcodeString = "123456"

        PD.DefaultPageSettings.Landscape = True
    End Sub


    Private Sub PD_PrintPageDirect(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PD.PrintPage
        ' HasMorePages stays False, so each job prints exactly one page.
        aCode.Draw(e.Graphics)
    End Sub

    Private Sub Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Print.Click
        If (PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK) Then
            Try
                PD.Print()
            Catch ex As System.Exception
                MessageBox.Show(ex.Message)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Runs before any PrintPage, so the typed text is copied and checked first. A throw here ends
    ''' the job with nothing printed; Print_Click shows its message.
    ''' </summary>
    Private Sub PD_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PD.BeginPrint
        aCode.BarcodeString = TextBox1.Text

        If aCode.Verify_Characters() = False Then
            Throw New Exception("The string to be encoded has invalid characters.")
        End If

        ' Encoding is Code_39 from load, so neither length check runs unless Encoding changes;
        ' other encodings get no length check.
        Select Case aCode.Encoding
            Case Barcode.Encodings.ISBN
                If Not aCode.BarcodeString.Length = 13 Then
                    Throw New Exception("ISBNs must have 13 digits.")
                End If
            Case Barcode.Encodings.UPC_A
                ' For example, "12345678901" passes, while "1234567890" throws.
                If Not (aCode.BarcodeString.Length = 11 OrElse aCode.BarcodeString.Length = 12) Then
                    Throw New Exception("UPC_As must have either 11 or 12 digits.")
                End If
        End Select

    End Sub
End Class
