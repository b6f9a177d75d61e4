' Tests the Signature screen opened from a route sale: drawing with the mouse, saving to
' signation.bmp, clearing, cancelling and a save that fails. Stroke raises a full mouse drag on
' the picture box. Dark reads single pixels back from the saved bitmap, so a test can check
' exactly which dots a stroke marked. Each test deletes the signature file first, so File.Exists
' shows whether that test saved anything. The outcome is read from Common.Signature.bSign and from
' whether the receipt button of the sale is enabled.
Imports System.Globalization
Imports System.IO

Public Class SignatureTests
    Implements IDisposable

    Private ReadOnly SignFile As String = Common.PathFolder & "signation.bmp"

    Public Sub New()
        ' This is a plain delete, which does not throw when the file is absent.
        File.Delete(SignFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
    End Sub

    ' Drags the mouse over the signature from (x1, y) to (x2, y), moving step dots at a time.
    Friend Shared Sub Stroke(ByVal sign As frmSignature, ByVal x1 As Integer, ByVal x2 As Integer, ByVal y As Integer, Optional ByVal [step] As Integer = 4)
        Raise(sign.PictureBox1, "MouseDown", New MouseEventArgs(MouseButtons.Left, 1, x1, y, 0))
        ' For Stroke(s, 10, 60, 20) the moves go to 14, 18 … 58 and the release is at 60. A
        ' negative step drags leftward.
        For x = x1 + [step] To x2 Step [step]
            Raise(sign.PictureBox1, "MouseMove", New MouseEventArgs(MouseButtons.Left, 0, x, y, 0))
        Next
        Raise(sign.PictureBox1, "MouseUp", New MouseEventArgs(MouseButtons.Left, 1, x2, y, 0))
    End Sub

    ' Opens the Signature screen from a route sale and answers it.
    Private Function SignSale(ByVal answer As Action(Of frmSignature)) As frmRouteSales
        Dim sales As frmRouteSales = ScreenTests.Sell()
        WhenShown(answer)
        sales.Button1.PerformClick()
        Return sales
    End Function

    ' The saved signature's dot at (x, y) is dark: rows are stored bottom-up, 16 bytes each.
    Private Function Dark(ByVal x As Integer, ByVal y As Integer) As Boolean
        Dim bmp As Byte() = File.ReadAllBytes(SignFile)
        ' For Dark(10, 20), the byte read is 62 + 73 × 16 + 1 = 1231 and the mask is 128 >> 2 =
        ' 32. A cleared bit counts as dark.
        Return (bmp(62 + (93 - y) * 16 + x \ 8) And (128 >> (x Mod 8))) = 0
    End Function

    <Fact>
    Public Sub ShowsCustomerAndToday()
        Dim shown As String = Nothing
        SignSale(Sub(s) shown = s.Label2.Text & "|" & s.Label3.Text)
        ' The date is expected in uppercase, in the invariant culture's month form.
        Assert.Equal("Sample Co.|" & Date.Now.ToString("MMM d,yyyy", CultureInfo.InvariantCulture).ToUpper(), shown)
    End Sub

    <Fact>
    Public Sub StrokeThenSaveWritesTheSignatureAndEnablesReceipt()
        Dim sales As frmRouteSales = SignSale(Sub(s)
                                                  Stroke(s, 10, 60, 20)
                                                  s.Button3.PerformClick()
                                              End Sub)
        Assert.Equal("Signed", Common.Signature.bSign)
        Assert.True(sales.Button3.Enabled)
        Dim paper As Byte() = File.ReadAllBytes(Common.PathFolder & "signpaper.bmp")
        Assert.Equal(paper.Length, File.ReadAllBytes(SignFile).Length)
        ' The saved file keeps the blank paper's first 62 bytes and its length.
        Assert.Equal(paper.Take(62), File.ReadAllBytes(SignFile).Take(62))
        ' Row 21 is dark too, so a stroke marks more than its own row.
        Assert.True(Dark(10, 20) AndAlso Dark(35, 20) AndAlso Dark(55, 21))
        Assert.False(Dark(10, 40) OrElse Dark(80, 20))
        ' The next customer must sign again before a receipt is issued.
        sales.ComboBox1.SelectedIndex = 1
        Assert.False(sales.Button3.Enabled)
    End Sub

    <Fact>
    Public Sub AFastDragAndADragFromTheEdgeAreMarkedWithoutGaps()
        Dim warned As Boolean = False
        ' No message box may appear during either drag.
        Dim warning As Timer = WhenShown(Of Form)(Sub(m) warned = True, "MessageBoxForm")
        SignSale(Sub(s)
                     ' A step of 48 moves from 10 to 58 in one jump, yet dots 9 to 56 must all be
                     ' dark.
                     Stroke(s, 10, 58, 60, 48)
                     ' This is one move from 20 to x = 0, at the edge of the picture.
                     Stroke(s, 20, 0, 30, -20)
                     s.Button3.PerformClick()
                 End Sub)
        warning.Dispose()
        Assert.False(warned)
        Assert.All(Enumerable.Range(9, 48), Sub(x) Assert.True(Dark(x, 60)))
        Assert.All(Enumerable.Range(0, 22), Sub(x) Assert.True(Dark(x, 30)))
    End Sub

    <Fact>
    Public Sub ASaveThatCannotWriteLeavesTheFormOpenAndUnsigned()
        ' A directory at the file's path makes the save fail.
        Directory.CreateDirectory(SignFile)
        Dim stillOpen As Boolean = False
        Dim sales As frmRouteSales = SignSale(Sub(s)
                                                  Stroke(s, 10, 60, 20)
                                                  ' The answer dismisses the error box that the
                                                  ' failing save opens.
                                                  WhenShown(Of Form)(Sub(m) Return, "MessageBoxForm")
                                                  s.Button3.PerformClick()
                                                  stillOpen = s.Visible
                                              End Sub)
        ' The directory is removed before the asserts, so a failure cannot block later tests.
        Directory.Delete(SignFile)
        Assert.True(stillOpen)
        Assert.Equal("noSign", Common.Signature.bSign)
        Assert.False(sales.Button3.Enabled)
    End Sub

    <Fact>
    Public Sub CancelLeavesNoSignAndReceiptOff()
        Dim sales As frmRouteSales = SignSale(Sub(s)
                                                  Stroke(s, 10, 60, 20)
                                                  ' Button1 cancels, so the stroke is never written.
                                                  s.Button1.PerformClick()
                                              End Sub)
        Assert.Equal("noSign", Common.Signature.bSign)
        Assert.False(sales.Button3.Enabled)
        Assert.False(File.Exists(SignFile))
    End Sub

    <Fact>
    Public Sub SaveWithoutStrokeWritesNothing()
        SignSale(Sub(s) s.Button3.PerformClick())
        Assert.Equal("noSign", Common.Signature.bSign)
        Assert.False(File.Exists(SignFile))
        ' Nor after the strokes were cleared.
        SignSale(Sub(s)
                     Stroke(s, 10, 60, 20)
                     ' Button2 clears the strokes before the save is attempted.
                     s.Button2.PerformClick()
                     s.Button3.PerformClick()
                 End Sub)
        Assert.Equal("noSign", Common.Signature.bSign)
        Assert.False(File.Exists(SignFile))
    End Sub

    <Fact>
    Public Sub ClearDropsTheStrokesDrawnBefore()
        SignSale(Sub(s)
                     Stroke(s, 10, 60, 20)
                     s.Button2.PerformClick()
                     Stroke(s, 10, 60, 50)
                     s.Button3.PerformClick()
                 End Sub)
        ' Only the stroke drawn after the clear appears in the saved file.
        Assert.True(Dark(30, 50))
        Assert.False(Dark(30, 20))
    End Sub

End Class
