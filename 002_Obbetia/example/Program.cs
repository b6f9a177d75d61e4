using System;
using static Obbetia.PrinterLibNet;

/// <summary>
/// PrinterLibNet's example: prints a line and a barcode, then reads the barcode back through the
/// printer's decoder.
/// </summary>
static class Program {
  static void Main() {
    Api.PRNOpen();
    Api.PRNTextOut(0, "PrinterLibNet example\r");
    Api.PRNResetDecoder();
    Api.PRNBarcodeOut(0, 80, 0, 0, 0, 0, 8, "49123456");
    string data;
    int code = Api.PRNDecodeBarcode(out data);
    Console.WriteLine("Decoded barcode: " + data + " (code " + code + ")");
    Api.PRNClose();
  }
}
