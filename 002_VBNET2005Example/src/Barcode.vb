Imports Barcodes.Barcode

Namespace Barcodes

    ''' <summary>
    ''' One barcode for direct printing (Form1.DirectPrint.vb): Draw puts it on a page through the project's
    ''' BarcodeControl. Margins and sizes are in dots at DefaultDPI; a BarcodeWidth of 0 takes the
    ''' width of the symbol with modules of 1/100 inch.
    ''' </summary>
    Public Class Barcode

        Public Enum Direction
            Left_to_Right
        End Enum

        Public Enum Encodings
            Code_39
            ISBN
            UPC_A
        End Enum

        Public BarcodeDirection As Direction
        Public Encoding As Encodings
        Public HumanFont As Font
        Public ChecksumAdd As Boolean
        Public DrawHumanChecksum As Boolean
        Public LeftMargin As Integer
        Public RightMargin As Integer
        Public TopMargin As Integer
        Public BottomMargin As Integer
        Public BarcodeWidth As Integer
        Public BarcodeHeight As Integer
        Public DefaultDPI As Integer
        Public BarcodeString As String

        ''' <summary>
        ''' True when BarcodeString is not empty and holds only characters that Encoding can
        ''' carry: Code 39's 43 characters, or digits for ISBN and UPC-A.
        ''' </summary>
        Public Function Verify_Characters() As Boolean
            Dim allowed As String = "0123456789"
            If Encoding = Encodings.Code_39 Then allowed &= "ABCDEFGHIJKLMNOPQRSTUVWXYZ-. $/+%"
            If BarcodeString = "" Then Return False
            For Each c As Char In BarcodeString
                If allowed.IndexOf(c) < 0 Then Return False
            Next
            Return True
        End Function

        ''' <summary>
        ''' Draws the barcode at LeftMargin, TopMargin on a white field that takes in all four
        ''' margins. A text that cannot be drawn ends in an exception.
        ''' </summary>
        Public Sub Draw(ByVal g As Graphics)
            Dim code As New BarcodeControl()
            Dim width As Double = BarcodeWidth
            Select Case Encoding
                Case Encodings.ISBN
                    code.BarType = BarcodeTypes.EAN13
                    code.CalcCheck = False
                Case Encodings.UPC_A
                    code.BarType = BarcodeTypes.UPCA
                    code.CalcCheck = (BarcodeString.Length = 11)
                Case Else
                    code.BarType = BarcodeTypes.Code39
                    code.CalcCheck = ChecksumAdd
            End Select
            If BarcodeDirection = Direction.Left_to_Right Then code.Orientation = Orientations.Degrees0
            code.BarText = BarcodeString
            code.ShowCheck = DrawHumanChecksum
            If HumanFont IsNot Nothing Then code.Font = HumanFont
            If width = 0 Then code.GetBarcodeWidth(0.01, DefaultDPI, DefaultDPI, Dimensions.dmInches, Dimensions.dmPixels, width)
            Dim unit As GraphicsUnit = g.PageUnit
            g.PageUnit = GraphicsUnit.Inch
            g.FillRectangle(Brushes.White, 0, 0, CSng((LeftMargin + width + RightMargin) / DefaultDPI), CSng((TopMargin + BarcodeHeight + BottomMargin) / DefaultDPI))
            g.PageUnit = unit
            Dim result As ErrorCodes = code.DrawBarcodeToSize(LeftMargin / DefaultDPI, TopMargin / DefaultDPI, width / DefaultDPI, BarcodeHeight / DefaultDPI, Dimensions.dmInches, g)
            If result <> ErrorCodes.EC_OK Then
                Throw New Exception("The barcode could not be drawn: " & result.ToString())
            End If
        End Sub
    End Class
End Namespace
