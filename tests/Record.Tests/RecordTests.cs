/*
 * xUnit tests that drive the recorder end to end through RecorderRun and ApiStandIn. The Recording
 * fixture is built once for the RecordTests class and performs one full record job; most facts
 * read its printed "name: value" lines and the files it left. Other facts start further runs, each
 * in its own folder under the same API folder. Disposing the fixture deletes the API folder and
 * with it every run folder.
 */
namespace Record.Tests
{
    using System;
    using System.Globalization;
    using System.IO;
    using System.Linq;
    using Xunit;

    // One recording of session 42 by user 7 through the form: Start, Stop after 2.5 s, Eksportuj.
    public sealed class Recording : IDisposable
    {
        public readonly ApiStandIn Api = new ApiStandIn();
        public readonly RecorderRun Run;

        public Recording()
        {
            // All four session values go in one space-separated string; the fixture uses the
            // seeded user code, so its upload is expected to succeed.
            Run = new RecorderRun(Api.Folder).Run("record", Api.Proxy, "42 asdasdasd 7 a8f3k2");
        }

        public void Dispose()
        {
            Api.Dispose();
        }
    }

    public class RecordTests : IClassFixture<Recording>
    {
        private readonly Recording recording;

        public RecordTests(Recording recording)
        {
            this.recording = recording;
        }

        [Fact]
        public void Start_lists_the_encoders_devices_with_default_settings()
        {
            // A new RecorderRun has a fresh home, so no device has been saved there by an earlier
            // close, which is why device prints empty.
            var run = new RecorderRun(recording.Api.Folder).Run("start", recording.Api.Proxy, "42 asdasdasd 7 a8f3k2");

            Assert.Equal("Mikrofon USB|Wbudowany mikrofon", run.Values("devices").Single());
            Assert.Equal("", run.Values("device").Single());
            Assert.Equal("100", run.Values("Volume").Single());
            Assert.Equal("32", run.Values("BitRate").Single());
        }

        [Fact]
        public void Start_without_the_session_values_says_so()
        {
            // Only two of the four session values are given, and the job name "none" matches no
            // case in Driver.RunJob, so only what the form does on its own at start is printed.
            var run = new RecorderRun(recording.Api.Folder).Run("none", recording.Api.Proxy, "42 asdasdasd");

            Assert.Equal("Brak parametrów posiedzenia", run.Values("box").First());
        }

        [Fact]
        public void Record_names_the_file_by_server_time_and_starts_the_encoder()
        {
            var fileName = recording.Run.Values("FileName").First();
            // The format yyyyMMdd'T'HHmmss is exactly 15 characters (8 date digits, the letter T,
            // 6 time digits), read from just after "ralrero_42_".
            var stamp = fileName.Substring(fileName.IndexOf("ralrero_42_") + "ralrero_42_".Length, 15);
            var serverTime = DateTime.ParseExact(stamp, "yyyyMMdd'T'HHmmss", CultureInfo.InvariantCulture);

            // The stamp is read as local time and must lie between now and two minutes earlier, so
            // a stamp in the future fails too.
            Assert.InRange(DateTime.Now - serverTime, TimeSpan.Zero, TimeSpan.FromMinutes(2));
            // The countdown is read at the first Print, 2.5 s after Start: either still "12:0:"
            // with one digit or already "11:59:" with digits.
            Assert.Matches(@"^Pozostało: (12:0:\d|11:59:\d+)$", recording.Run.Values("TimeRemaining").First());
            // Contains compares whole lines of mp3_stream.log in the run folder, so the options
            // must match exactly and in this order.
            Assert.Contains("-device=Mikrofon USB -line=Master -v=100 -br=32 -sr=32000",
                File.ReadAllLines(Path.Combine(recording.Run.Folder, "mp3_stream.log")));
        }

        [Fact]
        public void Stop_moves_the_recording_into_the_users_folder()
        {
            // The printed name may hold backslashes; turning them into '/' lets Path.GetFileName
            // take the file name on Linux.
            var name = Path.GetFileName(recording.Run.Values("FileName").Last().Replace('\\', '/'));
            // The recording lands under the run's own home because RecorderRun points
            // XDG_CONFIG_HOME at Home/.config.
            var saved = Path.Combine(recording.Run.Home, ".config", "ralreRo", "nagrania", name);

            Assert.True(new FileInfo(saved).Length > 10);
            // music.mp3 in the program folder must be gone after Stop, so the recording was moved,
            // not copied.
            Assert.False(File.Exists(Path.Combine(recording.Run.Folder, "music.mp3")));
            Assert.Equal("100", recording.Run.Values("progress").Last());
            Assert.Equal("True", recording.Run.Values("eksport").Last());
        }

        [Fact]
        public void Send_uploads_the_recording_and_shows_the_servers_answer()
        {
            // Single also checks that the fixture run showed exactly one message box.
            Assert.Equal("Nagranie zostało pomyślnie wysłane na serwer.", recording.Run.Values("box").Single());
        }

        [Fact]
        public void Send_with_a_wrong_user_code_shows_the_error()
        {
            // A separate record run whose user code differs from the seeded one, so the upload
            // gets the error box.
            var run = new RecorderRun(recording.Api.Folder).Run("record", recording.Api.Proxy, "42 asdasdasd 7 zly");

            Assert.Equal("Wystąpił błąd podczas wysyłki nagrania na serwer.", run.Values("box").Single());
        }

        [Fact]
        public void Close_saves_the_chosen_device_for_the_next_start()
        {
            // Both jobs run from one RecorderRun and so share its folder and home; Run returns
            // this, and the second run's Output replaces the first's, so only the start job's
            // lines are checked.
            var run = new RecorderRun(recording.Api.Folder)
                .Run("close", recording.Api.Proxy, "42 asdasdasd 7 a8f3k2", "Wbudowany mikrofon")
                .Run("start", recording.Api.Proxy, "42 asdasdasd 7 a8f3k2");

            Assert.Equal("Wbudowany mikrofon", run.Values("device").Single());
            // The close job selected index 0 of Lines, and the next start shows it as "Master".
            Assert.Equal("Master", run.Values("line").Single());
        }
    }
}
