/*
 * Tests PrinterLibNet's Api against a paper file. Each test sets PRINTERLIB_OUT to a fresh temp
 * file and opens the printer, and Paper reads back the printed text. The constructor closes the
 * printer before opening it, so an open state left by another test can't make PRNOpen answer
 * PRN_ALREADY_OPEN. Bmp builds bitmap files in memory. The tests check return codes and also check
 * the paper, including that a failed call prints nothing.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;
using static Obbetia.PrinterLibNet;

namespace Obbetia.Tests {
  public class PrinterTests : IDisposable {
    readonly string paperFile = Path.GetTempFileName();

    public PrinterTests() {
      Environment.SetEnvironmentVariable("PRINTERLIB_OUT", paperFile);
      Api.PRNClose();
      Assert.Equal(Def.PRN_NORMAL, Api.PRNOpen());
    }

    public void Dispose() {
      Api.PRNClose();
      File.Delete(paperFile);
    }

    string Paper { get { return File.ReadAllText(paperFile); } }

    // A 1-bit BMP, palette black then white, rows given top first ('#' dark), stored bottom-up.
    static byte[] Bmp(params string[] rows) {
      // Each BMP row is padded to a whole number of 4-byte words. For width 4 that gives (4 + 31)
      // / 32 × 4 = 4 bytes, and width 33 gives 8.
      int width = rows[0].Length, stride = (width + 31) / 32 * 4;
      // The 62 bytes of header are the 14-byte file header, the 40-byte info header and two 4-byte
      // palette entries.
      var bmp = new byte[62 + stride * rows.Length];
      // Offset 10 holds the pixel-data offset (62) and offset 14 holds the info header's size
      // (40).
      bmp[0] = (byte)'B'; bmp[1] = (byte)'M'; bmp[10] = 62; bmp[14] = 40;
      BitConverter.GetBytes(width).CopyTo(bmp, 18);
      BitConverter.GetBytes(rows.Length).CopyTo(bmp, 22);
      // Offset 26 holds the plane count and offset 28 the bits per pixel, both 1.
      bmp[26] = 1; bmp[28] = 1;
      // Palette entry 1 is white while entry 0 stays zero (black), so a set bit is a light dot.
      bmp[58] = bmp[59] = bmp[60] = 255;
      for(int y = 0; y < rows.Length; y++)
        for(int x = 0; x < width; x++)
          if(rows[y][x] != '#') bmp[62 + (rows.Length - 1 - y) * stride + x / 8] |= (byte)(128 >> (x % 8));
      return bmp;
    }

    [Fact]
    public void OpenCloseStatusAndLastError() {
      Assert.Equal(Def.PRN_NORMAL, Api.PRNGetStatus());
      Assert.Equal(Def.PRN_ALREADY_OPEN, Api.PRNOpen());
      // The refused second open is also recorded as the last error.
      Assert.Equal(Def.PRN_ALREADY_OPEN, Api.PRNGetLastError());
      Assert.Equal(Def.PRN_NORMAL, Api.PRNClose());
      Assert.Equal(Def.PRN_NOTOPEN, Api.PRNGetStatus());
      Assert.Equal(Def.PRN_NOTOPEN, Api.PRNTextOut(0, "lost"));
      Assert.Equal(Def.PRN_NOTOPEN, Api.PRNClose());
      Assert.Equal(Def.PRN_NOTOPEN, Api.PRNGetLastError());
      Assert.Equal("", Paper);
    }

    [Fact]
    public void TextDropsPrinterCommandsAndEndsLinesAtCR() {
      Api.PRNTextOut(3, "\x1bY\x01");
      // The escape sequences print nothing, so only "Total" reaches the paper; the CR that follows
      // later ends the line as "\n".
      Api.PRNTextOut(0, "\x1bO\x02\x1bS\x02\x02Total");
      Api.PRNTextOut(0, " $345.00");
      Api.PRNTextOut(1, "\r");
      Api.PRNTextOut(0, "\x1bO\0");
      Api.PRNTextOut(0, "\x1bS\0\0");
      Api.PRNTextOut(0, "Thanks\r");
      Assert.Equal("Total $345.00\nThanks\n", Paper);
    }

    [Fact]
    public void BmpPrintsDarkDotsTopRowFirst() {
      string file = paperFile + ".bmp";
      File.WriteAllBytes(file, Bmp("#  #", " ## "));
      // A path written with backslashes is accepted.
      Assert.Equal(Def.PRN_NORMAL, Api.PRNBMPOut(file.Replace('/', '\\')));
      // Cut short: the missing dots (the top row) print blank.
      File.WriteAllBytes(file, Bmp("#  #", " ## ").Take(62 + 4).ToArray());
      Assert.Equal(Def.PRN_NORMAL, Api.PRNBMPOut(file));
      File.Delete(file);
      // Trailing blanks are dropped, so " ## " prints as " ##". The cut file holds only the 4-byte
      // bottom row, so its top row prints as an empty line.
      Assert.Equal("#  #\n ##\n\n ##\n", Paper);
    }

    [Fact]
    public void ImagePrintsPackedRows() {
      // Each 10-dot row takes 2 bytes and here a set bit is dark. 0x80, 0x40 sets x = 0 and x = 9;
      // 0xFF, 0xC0 sets all ten.
      Assert.Equal(Def.PRN_NORMAL, Api.PRNImageOut(10, 2, 0, new byte[] { 0x80, 0x40, 0xFF, 0xC0 }));
      Assert.Equal("#        #\n##########\n", Paper);
    }

    [Fact]
    public void BarcodeIsPrintedAndDecoded() {
      string data;
      Assert.Equal(Def.PRN_NORMAL, Api.PRNResetDecoder());
      // Right after a reset there is nothing to decode.
      Assert.Equal(Def.PRN_DECODE_ERROR, Api.PRNDecodeBarcode(out data));
      Assert.Equal(Def.PRN_NORMAL, Api.PRNBarcodeOut(4, 80, 0, 0, 0, 0, 5, "4912345"));
      Assert.Equal(Def.PRN_NORMAL, Api.PRNDecodeBarcode(out data));
      // Digit count 5 keeps the first five characters of "4912345".
      Assert.Equal("49123", data);
      Assert.Equal("[barcode 4: 49123]\n", Paper);
      Api.PRNResetDecoder();
      Assert.Equal(Def.PRN_DECODE_ERROR, Api.PRNDecodeBarcode(out data));
    }

    [Fact]
    public void ScreenAndWindowCopies() {
      Api.PRNTextOut(0, "before");
      Assert.Equal(Def.PRN_NORMAL, Api.PRNPrintScreen());
      // The window handle is printed in hexadecimal.
      Assert.Equal(Def.PRN_NORMAL, Api.PRNPrintWindow(new IntPtr(0x1234)));
      Assert.Equal("before\n[copy of the screen]\n[copy of window 0x1234]\n", Paper);
    }

    [Fact]
    public void MarkerIsCheckedWhileOpen() {
      Assert.Equal(Def.PRN_NORMAL, Api.PRNCheckMarker());
      Api.PRNClose();
      Assert.Equal(Def.PRN_NOTOPEN, Api.PRNCheckMarker());
    }

    [Fact]
    public void PaperWidthIsKeptUntilInitialized() {
      int width = 0;
      Api.PRNSetPaperWidth(384);
      Assert.Equal(Def.PRN_NORMAL, Api.PRNGetPaperWidth(ref width));
      Assert.Equal(384, width);
      Api.PRNInitializePrinter();
      Api.PRNGetPaperWidth(ref width);
      // Initializing brings the width back to 576.
      Assert.Equal(576, width);
    }

    [Fact]
    public void PropertiesAreKeptUntilInitialized() {
      var p = new int[7];
      Assert.Equal(Def.PRN_NORMAL, Api.PRNSetPrinterProperty(1, 2, 3, 4, 5, 6, 7));
      Api.PRNGetPrinterProperty(ref p[0], ref p[1], ref p[2], ref p[3], ref p[4], ref p[5], ref p[6]);
      Assert.Equal(new[] { 1, 2, 3, 4, 5, 6, 7 }, p);
      Api.PRNInitializePrinter();
      Api.PRNGetPrinterProperty(ref p[0], ref p[1], ref p[2], ref p[3], ref p[4], ref p[5], ref p[6]);
      // Initializing zeroes all seven properties.
      Assert.Equal(new int[7], p);
    }

    // PrinterLibNet loaded from a folder without the driver: each call shows the exception, then
    // answers PRN_DRIVER_NOTEXIST, and no barcode is decoded.
    [Fact]
    public void WithoutTheDriverCallsFail() {
      string dir = Directory.CreateDirectory(paperFile + ".nodriver").FullName;
      File.Copy(typeof(Api).Assembly.Location, Path.Combine(dir, "PrinterLibNet.dll"));
      Type api = Assembly.LoadFile(Path.Combine(dir, "PrinterLibNet.dll")).GetType(typeof(Api).FullName);
      var answer = new Timer { Interval = 50 };
      // Each failing call shows the exception in a modal form, so this timer closes every open
      // form to let the call return.
      answer.Tick += (s, e) => { foreach(Form f in Application.OpenForms.Cast<Form>().ToList()) f.Close(); };
      answer.Start();
      var decoded = new object[1];
      Assert.Equal(Def.PRN_DRIVER_NOTEXIST, api.GetMethod("PRNOpen").Invoke(null, null));
      Assert.Equal(Def.PRN_DRIVER_NOTEXIST, api.GetMethod("PRNTextOut").Invoke(null, new object[] { 0, "lost" }));
      // Invoke writes the out parameter back into decoded[0].
      Assert.Equal(Def.PRN_DRIVER_NOTEXIST, api.GetMethod("PRNDecodeBarcode").Invoke(null, decoded));
      answer.Dispose();
      Directory.Delete(dir, true);
      Assert.Equal("", decoded[0]);
    }

    [Fact]
    public void ErrorPaths() {
      string file = paperFile + ".bmp";
      Assert.Equal(Def.PRN_FILE_NOTEXIST, Api.PRNBMPOut(file));
      File.WriteAllText(file, "not a bitmap");
      Assert.Equal(Def.PRN_FILEFORMAT_ERROR, Api.PRNBMPOut(file));
      byte[] bmp = Bmp("#");
      // Offset 28 is bits per pixel; 24 is refused.
      bmp[28] = 24;
      File.WriteAllBytes(file, bmp);
      Assert.Equal(Def.PRN_FILEFORMAT_ERROR, Api.PRNBMPOut(file));
      File.Delete(file);
      // Three rows of 10 dots need 2 × 3 = 6 bytes; only 5 are given.
      Assert.Equal(Def.PRN_PARAMETER_ERROR, Api.PRNImageOut(10, 3, 0, new byte[5]));
      Assert.Equal(Def.PRN_PARAMETER_ERROR, Api.PRNGetLastError());
      // A digit count of 9 is refused for the three-character "123".
      Assert.Equal(Def.PRN_PARAMETER_ERROR, Api.PRNBarcodeOut(4, 80, 0, 0, 0, 0, 9, "123"));
      Assert.Equal("", Paper);
    }
  }
}
