using System;
using System.Text;
using static Obbetia.MCReadLibNet;

/// <summary>
/// MCReadLibNet's example: reads all the tracks of the card in the reader and prints each track's
/// status and data.
/// </summary>
static class Program {
  static void Main() {
    byte[][] data = new byte[4][];
    int[] status = new int[4];
    byte[] length = new byte[4];

    Api.MCROpen(IntPtr.Zero);
    Api.MCRSelectTrack((int)Def.TRACK.ALL_TRACK);
    Api.MCRRead(out data[0], out data[1], out data[2], out data[3], out status[0], out status[1], out status[2], out status[3]);
    Api.MCRGetDataLength(out length[0], out length[1], out length[2], out length[3]);
    string[] names = { "JIS2", "ISO1", "ISO2", "ISO3" };
    for(int i = 0; i < 4; i++)
      Console.WriteLine(names[i] + ": " + (Def.STATUS)status[i] + " " + Encoding.ASCII.GetString(data[i], 0, length[i]));
    Api.MCRClose();
  }
}
