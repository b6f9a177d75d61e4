/*
 * Tests MCReadLibNet's Api against a card file named by MCREADLIB_CARD. The constructor swipes a
 * card with JIS2, ISO1 and ISO2 data and an empty ISO3 track, sets auto power-off to 0, resumes
 * the reader and selects all tracks. Swipe rewrites the card in place, so a later read sees the
 * new tracks. Read returns each track as "status:data", with the text cut to the length
 * MCRGetDataLength reports.
 */
using System;
using System.IO;
using System.Text;
using System.Threading;
using Xunit;
using static Obbetia.MCReadLibNet;

namespace Obbetia.Tests {
  public class CardReaderTests : IDisposable {
    readonly string cardFile = Path.GetTempFileName();
    const int Success = (int)Def.STATUS.MCR_DATA_SUCCESS, NoData = (int)Def.STATUS.MCR_NO_DATA;

    public CardReaderTests() {
      Environment.SetEnvironmentVariable("MCREADLIB_CARD", cardFile);
      Swipe("JIS2-DATA", "%B4000^SAMPLE?", ";4000=2912?", "");
      Api.MCRSetAutoPowerOff(0);
      // After an auto power-off, reads fail until MCRResume (see AutoPowerOffUntilResume).
      Api.MCRResume();
      Api.MCRSelectTrack((int)Def.TRACK.ALL_TRACK);
    }

    public void Dispose() { File.Delete(cardFile); }

    // The card in the reader: JIS2, ISO1, ISO2 and ISO3 track data.
    void Swipe(params string[] tracks) { File.WriteAllLines(cardFile, tracks); }

    // Reads the card; each track as "status:data", the data cut to the length the reader gives.
    static string[] Read(bool raw = false) {
      byte[] j, i1, i2, i3;
      int sj, s1, s2, s3;
      byte lj, l1, l2, l3;
      if(raw) Api.MCRReadRaw(out j, out i1, out i2, out i3, out sj, out s1, out s2, out s3);
      else Api.MCRRead(out j, out i1, out i2, out i3, out sj, out s1, out s2, out s3);
      // The returned buffers can be longer than the track data, so the text is limited to these
      // lengths.
      Api.MCRGetDataLength(out lj, out l1, out l2, out l3);
      return new[] {
        sj + ":" + Encoding.ASCII.GetString(j, 0, lj), s1 + ":" + Encoding.ASCII.GetString(i1, 0, l1),
        s2 + ":" + Encoding.ASCII.GetString(i2, 0, l2), s3 + ":" + Encoding.ASCII.GetString(i3, 0, l3) };
    }

    [Fact]
    public void OpenAndClose() {
      Assert.Equal(0, Api.MCROpen(IntPtr.Zero));
      Assert.Equal(0, Api.MCRClose());
    }

    [Fact]
    public void ReadGivesEachTrackWithItsLength() {
      Assert.Equal(new[] { "1:JIS2-DATA", "1:%B4000^SAMPLE?", "1:;4000=2912?", "0:" }, Read());
    }

    [Fact]
    public void OnlySelectedTracksAreRead() {
      Api.MCRSelectTrack((int)Def.TRACK.ISO1_JIS2_TRACK);
      Assert.Equal(new[] { "1:JIS2-DATA", "1:%B4000^SAMPLE?", "0:", "0:" }, Read());
      Api.MCRSelectTrack((int)Def.TRACK.ISO2_TRACK);
      Assert.Equal(new[] { "0:", "0:", "1:;4000=2912?", "0:" }, Read());
    }

    [Fact]
    public void RawReadTakes92BytesATrackUnchecked() {
      string iso2 = new string('7', 60);
      Swipe("", "", iso2, new string('3', 100));
      // A raw read keeps 92 bytes of the 100-character ISO3 track without marking an error.
      Assert.Equal(new[] { "0:", "0:", "1:" + iso2, "1:" + new string('3', 92) }, Read(true));
    }

    [Fact]
    public void ModelIsTheCardsKind() {
      Assert.Equal((int)Def.MODEL.MCR_MODEL_JIS2, Api.MCRGetModelInfo());
      Swipe("", "%B4000^SAMPLE?", "", "");
      // A card with ISO1 data only is reported as the ISO3 model.
      Assert.Equal((int)Def.MODEL.MCR_MODEL_ISO3, Api.MCRGetModelInfo());
    }

    [Fact]
    public void EventNotificationIsKept() {
      Api.MCRSetEventNotification(true);
      Assert.True(Api.MCRGetEventNotification() > 0);
      Api.MCRSetEventNotification(false);
      Assert.Equal(0, Api.MCRGetEventNotification());
    }

    [Fact]
    public void AutoPowerOffUntilResume() {
      int seconds;
      Api.MCRSetAutoPowerOff(1);
      Api.MCRGetAutoPowerOff(out seconds);
      Assert.Equal(1, seconds);
      // 1.1 seconds is just past the 1-second power-off time.
      Thread.Sleep(1100);
      string off = (int)Def.STATUS.MCR_AUTO_POWER_OFF + ":";
      Assert.Equal(new[] { off, off, off, off }, Read());
      Assert.Equal((int)Def.STATUS.MCR_AUTO_POWER_OFF, Api.MCRGetStatus());
      Api.MCRResume();
      Assert.Equal("1:JIS2-DATA", Read()[0]);
    }

    [Fact]
    public void StatusIsTheLastReadsStatusesOred() {
      Swipe("JIS2-DATA", new string('1', 80), "", "");
      Read();
      // The JIS2 track's success and ISO1's buffer-full status combine as Success |
      // MCR_BUFFER_FULL_ERR.
      Assert.Equal(Success | (int)Def.STATUS.MCR_BUFFER_FULL_ERR, Api.MCRGetStatus());
    }

    [Fact]
    public void ErrorPaths() {
      // A blank track has no data, and data longer than its buffer is cut and marked so.
      Swipe("", new string('1', 80), "", "");
      // The 80-character ISO1 track is cut to 76 characters.
      Assert.Equal(new[] { "0:", (int)Def.STATUS.MCR_BUFFER_FULL_ERR + ":" + new string('1', 76), "0:", "0:" }, Read());
      // No card: nothing to read and no model.
      File.Delete(cardFile);
      Assert.Equal(new[] { "0:", "0:", "0:", "0:" }, Read());
      Assert.Equal(NoData, Api.MCRGetStatus());
      Assert.Equal((int)Def.MODEL.MCR_MODEL_INVALID, Api.MCRGetModelInfo());
    }
  }
}
