' Checks what the screens send to the printer by reading the printed lines back from a temporary
' file. Each test gets a fresh file, because the constructor runs once per test. The receipt test
' answers the Signature dialog before issuing the receipt. PrintReading drives the meter-reading
' list through its detail screen.
Imports System.IO

Public Class PrintTests
    Implements IDisposable

    ''' <summary>
    ''' GetTempFileName creates the file empty, so a print that never happens leaves it empty.
    ''' </summary>
    Private ReadOnly PaperFile As String = Path.GetTempFileName()

    Public Sub New()
        ' This is set before any screen is opened, so output lands in this test's own file.
        Environment.SetEnvironmentVariable("PRINTERLIB_OUT", PaperFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseAll()
        File.Delete(PaperFile)
    End Sub

    <Fact>
    Public Sub ReceiptIssuePrintsTheSaleAndTheSignature()
        Dim sales As frmRouteSales = ScreenTests.Sell()
        ' The answer is registered before the click, because ShowDialog blocks until the answer
        ' closes the screen.
        WhenShown(Of frmSignature)(Sub(s)
                                       SignatureTests.Stroke(s, 10, 60, 20)
                                       s.Button3.PerformClick()
                                   End Sub)
        sales.Button1.PerformClick()
        sales.Button3.PerformClick()

        Dim paper As String() = File.ReadAllLines(PaperFile)
        Assert.Equal("      DORDARIO World Company", paper(1))
        Assert.Equal("Sample Co.", paper(7))
        ' These are the product rows, with the quantities typed by Sell.
        Assert.Equal({"A100     120       2", "B200     $35       3", "C300     80       0"}, paper.Skip(11).Take(3))
        ' 345 = 2 × 120 + 3 × 35.
        Assert.Equal(" $345.00", paper(16))
        ' The signature's rows follow its caption: the stroke's dots from x = 9 on rows 19 to 21.
        Dim sign As Integer = Array.IndexOf(paper, "Signature") + 1
        Assert.Equal(9, paper(sign + 20).IndexOf("#"c))
        Assert.Equal("", paper(sign + 30))
    End Sub

    ' Types a reading for the first customer of the meter-reading list and presses Print.
    Private Function PrintReading(ByVal reading As String, Optional ByVal warning As Action(Of Form) = Nothing) As String
        Common.meterReading = New frmMeterReading
        Common.meterReading.Show()
        WhenShown(Of frmMeterReadingDetail)(Sub(d)
                                                d.TextBox1.Text = reading
                                                ' This is registered from inside the detail screen's
                                                ' modal loop, so it can catch a message box that
                                                ' Button1 opens.
                                                If warning IsNot Nothing Then WhenShown(warning, "MessageBoxForm")
                                                d.Button1.PerformClick()
                                            End Sub)
        ' Activate returns only after the detail screen closes, so the row read next shows what
        ' Button1 wrote back.
        Activate(Common.meterReading.ListView1, 0)
        Return Rows(Common.meterReading.ListView1)(0)
    End Function

    <Fact>
    Public Sub MeterPrintShowsConsumptionAndPaymentAndMarksTheRowDone()
        ' Consumption is 1250 − 1200 = 50.
        Assert.Equal("Sample Co.|1200|1250|Done", PrintReading("1250"))
        Dim paper As String() = File.ReadAllLines(PaperFile)
        Assert.Contains("Customer : Sample Co.", paper)
        Assert.Contains("Current consumption : 50m3", paper)
        Assert.Contains("Payment  $150", paper)
    End Sub

    <Fact>
    Public Sub MeterReadingNotAboveThePreviousPrintsNothing()
        Dim warned As Boolean = False
        ' A reading equal to the previous one warns, and it leaves both the current-meter and the
        ' status cells blank.
        Assert.Equal("Sample Co.|1200||", PrintReading("1200", Sub(m) warned = True))
        Assert.True(warned)
        Assert.Equal("", File.ReadAllText(PaperFile))
    End Sub

End Class
