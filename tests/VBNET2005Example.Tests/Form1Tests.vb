Imports System.Drawing.Printing
Imports System.IO
Imports System.Reflection
Imports VB.NET_2005_Example
Imports VB.NET_2005_Example.Barcodes

''' <summary>
''' Each test builds and shows a real Form1, drives its controls by name, and checks the output by
''' decoding the rendered image with ZXing, so assertions compare decoded text rather than pixels.
''' </summary>
Public Class Form1Tests

    ''' <summary>
    ''' Reaches the form's private handlers and the aCode WithEvents member, which VB exposes as a
    ''' non-public instance property.
    ''' </summary>
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Private Shared Function Decode(ByVal image As Bitmap) As String
        Dim reader As New ZXing.BarcodeReader()
        reader.Options.TryHarder = True
        Dim result As ZXing.Result = reader.Decode(image)
        ' A page with no readable symbol gives Nothing rather than an exception, so callers
        ' compare or null-check the result.
        If result Is Nothing Then Return Nothing
        Return result.Text
    End Function

    ''' <summary>
    ''' Looks only at the form's direct children by Name; a control of another type makes CType
    ''' throw.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal form As Form1, ByVal name As String) As T
        Return CType(form.Controls(name), T)
    End Function

    Private Shared Function DecodeFile(ByVal path As String) As String
        ' Using disposes the bitmap, so the file is released before a later File.Delete of the
        ' same path.
        Using image As New Bitmap(path)
            Return Decode(image)
        End Using
    End Function

    <Fact>
    Public Sub ButtonsSaveCopyAndPrintTheEditedBarcode()
        Using form As New Form1()
            form.Show()
            Find(Of ComboBox)(form, "ComboBox1").SelectedIndex = 7
            Find(Of TextBox)(form, "TextBox1").Text = "Form1 128"
            ' Deleting first means the decode below can only succeed on a file written by Button1.
            File.Delete("c:\Barcode.bmp")
            Find(Of Button)(form, "Button1").PerformClick()
            Assert.Equal("Form1 128", DecodeFile("c:\Barcode.bmp"))

            Find(Of Button)(form, "Button2").PerformClick()
            Assert.True(Clipboard.ContainsImage())
            Find(Of Button)(form, "Button3").PerformClick()

            ' Button4's PrintPage handler, on a 300 dpi page of its own
            Using page As New Bitmap(2480, 1200)
                ' At 300 dpi the Graphics taken from this bitmap reports that resolution, so
                ' inch-based drawing lands at printer scale.
                page.SetResolution(300, 300)
                Using g As Graphics = Graphics.FromImage(page)
                    g.Clear(Color.White)
                    Dim handler As MethodInfo = GetType(Form1).GetMethod("pd_PrintPage", Hidden)
                    ' The handler is called through reflection with a hand-made PrintPageEventArgs
                    ' whose margin and page bounds both cover the whole bitmap, so no printer is
                    ' needed.
                    handler.Invoke(form, New Object() {Nothing, New PrintPageEventArgs(g, New Rectangle(0, 0, 2480, 1200), New Rectangle(0, 0, 2480, 1200), New PageSettings())})
                End Using
                Assert.Equal("Form1 128", Decode(page))
            End Using

            File.Delete("c:\Barcode.bmp")
            Find(Of Button)(form, "Button5").PerformClick()
            ' Only checks that a decodable symbol was saved, not its text.
            Assert.NotNull(DecodeFile("c:\Barcode.bmp"))
        End Using
    End Sub

    <Fact>
    Public Sub TextAlignmentListPicksEachLayout()
        Using form As New Form1()
            form.Show()
            Dim list As ComboBox = Find(Of ComboBox)(form, "ComboBox3")
            ' Selecting by item text relies on the list holding the string "EAN3".
            list.SelectedItem = "EAN3"
            Assert.Equal(Global.Barcodes.Barcode.TextAlignment.TxtEAN3, Find(Of Global.Barcodes.Barcode.BarcodeControl)(form, "BarcodeControl1").TextAlign)
        End Using
    End Sub

    <Fact>
    Public Sub DirectPrintingDrawsTheTypedCode39()
        Using form As New Form1()
            form.Show()
            Find(Of TextBox)(form, "TextBox1").Text = "CODE 39"
            ' Calling BeginPrint directly copies the typed text into aCode and validates it, as a
            ' real print job does first.
            GetType(Form1).GetMethod("PD_BeginPrint", Hidden).Invoke(form, New Object() {Nothing, New PrintEventArgs()})
            Dim code As Barcode = CType(GetType(Form1).GetProperty("aCode", Hidden).GetValue(form, Nothing), Barcode)
            Using page As New Bitmap(3300, 1200)
                page.SetResolution(300, 300)
                Using g As Graphics = Graphics.FromImage(page)
                    g.Clear(Color.Gray)
                    code.Draw(g)
                End Using
                ' StartsWith because Form1_Load turns on ChecksumAdd, so the decoded text may
                ' carry an appended check character.
                Assert.StartsWith("CODE 39", Decode(page))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub BeginPrintRejectsInvalidTexts()
        Using form As New Form1()
            form.Show()
            Dim code As Barcode = CType(GetType(Form1).GetProperty("aCode", Hidden).GetValue(form, Nothing), Barcode)
            Dim beginPrint As MethodInfo = GetType(Form1).GetMethod("PD_BeginPrint", Hidden)
            Dim text As TextBox = Find(Of TextBox)(form, "TextBox1")
            ' Each case is an encoding, a text and a fragment of the expected message; the last
            ' pairs UPC-A with a letter, so the character check must fire before the length check.
            Dim cases As Object()() = {
                New Object() {Barcode.Encodings.Code_39, "lower", "invalid characters"},
                New Object() {Barcode.Encodings.ISBN, "978316148410", "13 digits"},
                New Object() {Barcode.Encodings.UPC_A, "1234567890", "11 or 12 digits"},
                New Object() {Barcode.Encodings.UPC_A, "1234567890A", "invalid characters"}}
            For Each c As Object() In cases
                code.Encoding = CType(c(0), Barcode.Encodings)
                text.Text = CStr(c(1))
                ' Reflection wraps the thrown exception in TargetInvocationException, so the
                ' message is read from InnerException.
                Dim ex As TargetInvocationException = Assert.Throws(Of TargetInvocationException)(
                    Sub() beginPrint.Invoke(form, New Object() {Nothing, New PrintEventArgs()}))
                Assert.Contains(CStr(c(2)), ex.InnerException.Message)
            Next
            code.Encoding = Barcode.Encodings.UPC_A
            ' Eleven digits is a valid UPC-A length, so this call must return without throwing.
            text.Text = "03600029145"
            beginPrint.Invoke(form, New Object() {Nothing, New PrintEventArgs()})

            ' Print, its dialog confirmed: the refusal is shown in a message box, not thrown
            code.Encoding = Barcode.Encodings.Code_39
            text.Text = "lower"
            Dim shown As New List(Of String)
            ' The dialogs block this thread; a Forms Timer ticks on the same message loop and
            ' answers each new window.
            Dim answer As New Timer()
            answer.Interval = 200
            AddHandler answer.Tick, Sub()
                                        For Each open As Form In Application.OpenForms
                                            ' Skips the test's own form and any window type
                                            ' already handled, so each dialog type is answered
                                            ' once.
                                            If open Is form OrElse shown.Contains(open.GetType().Name) Then Continue For
                                            shown.Add(open.GetType().Name)
                                            Dim ok As Button = FindOk(open)
                                            If ok Is Nothing Then open.Close() Else ok.PerformClick()
                                            Exit For
                                        Next
                                    End Sub
            answer.Start()
            ' With the dialog confirmed, BeginPrint throws for "lower" and Print_Click catches the
            ' exception and shows a message box.
            Find(Of Button)(form, "Print").PerformClick()
            answer.Stop()
            Assert.Contains("MessageBoxForm", shown)
        End Using
    End Sub

    ''' <summary>
    ''' Depth-first search for a button labelled exactly "OK"; returns Nothing when none exists.
    ''' </summary>
    Private Shared Function FindOk(ByVal parent As Control) As Button
        For Each child As Control In parent.Controls
            If TypeOf child Is Button AndAlso child.Text = "OK" Then Return CType(child, Button)
            Dim inner As Button = FindOk(child)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function
End Class
