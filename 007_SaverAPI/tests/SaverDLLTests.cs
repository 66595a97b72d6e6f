/*
 * Xunit tests that drive one simulated unit through SaverDLL. The constructor starts the driver
 * and Dispose stops it, so each test works on a fresh driver. Each test takes the single attached
 * unit and connects it before using it. The tests check round trips of configuration, attachments
 * and recorded event data, then error reporting and what the unit and driver report after Stop.
 */
using System;
using System.IO;
using System.Linq;
using SaverAPI;
using Xunit;

namespace SaverAPI.Tests
{
    /// <summary>A simulated unit (stubs/SaverDevice) reached through SaverDLL, called the way 009's SaverXCom calls it.</summary>
    public class SaverDLLTests : IDisposable
    {
        /// <summary>
        /// xUnit builds a new instance for every Fact, so each test gets its own driver, started
        /// here and stopped in Dispose.
        /// </summary>
        private readonly SaverDLL dll = new SaverDLL();

        public SaverDLLTests()
        {
            // Set before Start, so the value is already in the process environment when the driver
            // starts; the tests then expect exactly one attached unit.
            Environment.SetEnvironmentVariable("SAVER_SIM_UNITS", "AT");
            // A failed start fails the constructor, so no test body runs against a driver that
            // never started.
            Assert.Equal(SaverError.OK, dll.Start(AppDomain.CurrentDomain.BaseDirectory, true, false, null).errorCode);
        }

        public void Dispose()
        {
            // The last test has already stopped the driver, so Stop can run twice; its result is
            // ignored here.
            dll.Stop();
        }

        private GalletroDevice Unit()
        {
            // Single throws unless exactly one unit is attached, so every test also checks the
            // size of the simulated set.
            GalletroDevice unit = dll.GetAttachedSavers().Single();
            // Connect must succeed before the configuration, attachment and event calls below.
            Assert.Equal(SaverError.OK, unit.Connect().errorCode);
            return unit;
        }

        [Fact]
        public void WritesBackAChangedConfigurationAndSetsTheClock()
        {
            GalletroDevice unit = Unit();
            // The object read here is written back whole, so fields the test does not change go
            // back as they were read.
            SaverConfiguration config = unit.GetConfiguration();
            config.TimerSampleInterval = 300;
            config.SampleFrequency = 3200;
            config.Alerts.isTiltAlertLED = true;
            config.Alerts.thresholdTiltAlert = 30;
            DateTime clock = new DateTime(2031, 5, 6, 7, 8, 9, DateTimeKind.Utc);
            config.Time = clock;
            Assert.Equal(SaverError.OK, unit.SetConfiguration(config).errorCode);

            SaverConfiguration back = unit.GetConfiguration();
            Assert.Equal(300, back.TimerSampleInterval);
            Assert.Equal(3200, back.SampleFrequency);
            Assert.True(back.Alerts.isTiltAlertLED);
            Assert.Equal(30, back.Alerts.thresholdTiltAlert);
            // The unit's clock keeps running after it is set, so the status time may be up to five
            // seconds past the written value.
            Assert.InRange(unit.GetStatus().Time.Value, clock, clock.AddSeconds(5));
        }

        [Fact]
        public void UploadsAttachmentsAndReadsThemBack()
        {
            GalletroDevice unit = Unit();
            // Each value is i * 7 cut to a byte, e.g. i = 37 gives 259, stored as 3, so the
            // content varies across all 1300 bytes.
            byte[] note = Enumerable.Range(0, 1300).Select(i => (byte)(i * 7)).ToArray();
            Assert.Equal(SaverError.OK, unit.SetAttachment(new SaverAttachment(SaverAttachmentType.gatewayNote, note)).errorCode);
            // The test expects the attachment written under one enum name to read back under the
            // other.
            Assert.Equal(note, unit.GetAttachment(SaverAttachmentType.PD7_S_Notes).fileContent);

            string file = Path.GetTempFileName();
            File.WriteAllBytes(file, note.Take(400).ToArray());
            // This overload takes a file path; the bytes read back are compared with the file
            // before it is deleted.
            Assert.Equal(SaverError.OK, unit.SetAttachment(new SaverAttachment(SaverAttachmentType.gatewayImage1, file)).errorCode);
            Assert.Equal(File.ReadAllBytes(file), unit.GetAttachment(SaverAttachmentType.Image_1).fileContent);
            File.Delete(file);

            Assert.Equal(SaverError.OK, unit.ClearAttachment(SaverAttachmentType.gatewayImage1).errorCode);
            // After clearing, the read still returns an attachment, with a null fileSize.
            Assert.Null(unit.GetAttachment(SaverAttachmentType.Image_1).fileSize);
        }

        [Fact]
        public void DownloadsAllEventDataToAFileAndReadsItBack()
        {
            GalletroDevice unit = Unit();
            Assert.Equal(SaverError.OK, unit.ExecuteSaverCommand(SaverExecuteCmdEnum.Start).errorCode);   // clears, then records
            SaverConfiguration config = unit.GetConfiguration();
            string file = Path.GetTempFileName();
            int lost = 0;
            // The result comes back as the return value, and the error code only through
            // GetLastError; lost is updated through the ref parameter.
            SaverATSaverAMDeviceData data = unit.GetAllEventData(file, false, ref lost);
            Assert.Equal(SaverError.OK, unit.GetLastError().errorCode);
            Assert.True(lost >= 2);

            SaverATSaverAMDeviceData read = unit.ReadEventDataFromFile(file);
            File.Delete(file);
            Assert.Equal(data.DeviceInformation.SerialNumber, read.DeviceInformation.SerialNumber);
            Assert.Equal(3, read.TimerEvents.Length);
            Assert.All(read.TimerEvents, e => Assert.Equal(SaverEventTypeEnum.TimerEvent, e.EventType));
            // The test expects three timer events and two signal events from the simulated
            // recording.
            Assert.Equal(2, read.SignalEvents.Length);
            SaverEventData shock = read.SignalEvents[1];
            Assert.True(shock.isValid);
            // A signal event holds the pre-trigger and post-trigger samples from the
            // configuration, no more and no fewer.
            Assert.Equal(config.PreTriggerSamples + config.PostTriggerSamples, shock.Data.Length);
            // Converts the peak from g to A/D counts: e.g. 5 g with a 10 g full scale and 2048
            // full-scale counts gives 1024, and the largest X sample must lie within one count of
            // it.
            double peak = shock.PeakAcceleration.Value / config.FullScaleInGs.Value * config.FullScaleAtoDValue.Value;
            Assert.InRange(shock.Data.Max(d => d.X.Value), peak - 1, peak + 1);
        }

        [Fact]
        public void ReportsAnErrorReplyAndAStoppedDriver()
        {
            GalletroDevice unit = Unit();
            // Index 99999 is out of range, so the call returns null and leaves InvalidIndex for
            // GetLastError.
            Assert.Null(unit.GetSignalEvents(99999, -1, -1, false));
            Assert.Equal(SaverError.InvalidIndex, unit.GetLastError().errorCode);

            Assert.Equal(SaverError.OK, dll.Stop().errorCode);
            Assert.False(dll.isDLLRunning());
            // A unit object taken before Stop answers DLLIsStopped rather than talking to the
            // unit.
            Assert.Equal(SaverError.DLLIsStopped, unit.ExecuteSaverCommand(SaverExecuteCmdEnum.Stop).errorCode);
            Assert.Empty(dll.GetAttachedSavers());
        }
    }
}
