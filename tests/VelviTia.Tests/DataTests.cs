/*
 * Round-trip tests for the library's data helpers: file and string encryption, the fixed-size
 * binary record database, the serialization helpers, string compression, JSON settings including
 * the older XML layout, stream copying with progress, temporary file naming and the file MD5.
 * Tests that touch disk create a TempDir, whose folder has a unique name and is deleted with its
 * contents on Dispose.
 */
using System;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading.Tasks;
using Melvevan.Libraries.VelviTia;
using Melvevan.Libraries.VelviTia.ApplicationFeedback;
using Melvevan.Libraries.VelviTia.CustomSettings;
using Melvevan.Libraries.VelviTia.Encryption;
using Melvevan.Libraries.VelviTia.Files;
using Melvevan.Libraries.VelviTia.GenericBinaryDatabase;
using Melvevan.Libraries.VelviTia.Streams;
using Xunit;
using SerializationUtils = Melvevan.Libraries.VelviTia.Serialization.Utils;

namespace VelviTia.Tests
{
    /// <summary>
    /// Sequential layout keeps the fields in declared order, a long followed by a double, for
    /// records stored by GenericDatabase.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct Reading
    {
        public long Time;
        public double Value;
    }

    /// <summary>
    /// Extra is typed object, so a serializer has to carry the runtime type for the Point3 inside
    /// to come back as Point3.
    /// </summary>
    [Serializable]
    public class Shape
    {
        public string Name { get; set; }
        public object Extra { get; set; }
    }

    [Serializable]
    public class Point3
    {
        public int X { get; set; }
    }

    public class TestSettings : JSONApplicationSettingsBase
    {
        /// <summary>
        /// "none" is the value expected after loading from a settings file that does not exist yet.
        /// </summary>
        public string Server { get; set; } = "none";
        public int Port { get; set; }
        public DateTime LastRun { get; set; }
    }

    public sealed class TempDir : IDisposable
    {
        /// <summary>
        /// The "N" format gives 32 hex digits without hyphens, so each instance gets its own folder
        /// under the temp path.
        /// </summary>
        public string Path { get; } = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "velvitia-" + Guid.NewGuid().ToString("N"));
        public TempDir() => Directory.CreateDirectory(Path);
        public string File(string name) => System.IO.Path.Combine(Path, name);
        public void Dispose() => Directory.Delete(Path, true);
    }

    public class DataTests
    {
        [Fact]
        public void FileEncryptor_RoundTrip_AndWrongPasswordFails()
        {
            using var dir = new TempDir();
            string plain = dir.File("plain.txt"), secret = dir.File("secret.bin"), back = dir.File("back.txt"), bad = dir.File("bad.txt");
            // 500 copies of a 22-character string give 11,000 characters, enough for a file that
            // spans more than one small block.
            File.WriteAllText(plain, string.Concat(Enumerable.Repeat("measured depth 1670.0;", 500)));
            string error = null;
            // The first callback stores the message of any reported failure; progress reports are
            // ignored.
            var events = new ApplicationEvents(f => error = f.Message, p => { });

            new FileEncryptor("s3cret", events).EncryptFile(plain, secret);
            new FileEncryptor("s3cret", events).DecryptFile(secret, back);

            // A null error means neither encryption nor decryption reported a failure.
            Assert.Null(error);
            Assert.NotEqual(File.ReadAllBytes(plain), File.ReadAllBytes(secret));
            Assert.Equal(File.ReadAllText(plain), File.ReadAllText(back));

            // With the wrong password the failure must be reported through the callback, and no
            // output file may be left behind.
            new FileEncryptor("wrong", events).DecryptFile(secret, bad);
            Assert.NotNull(error);
            Assert.False(File.Exists(bad));
        }

        [Fact]
        public void EncryptionUtils_RoundTrip()
        {
            string cipher = Utils.Encrypt("connection string", "key12345");

            Assert.NotEqual("connection string", cipher);
            Assert.Equal("connection string", Utils.Decrypt(cipher, "key12345"));
            // The one-argument Encrypt and Decrypt overloads must pair with each other.
            Assert.Equal("pw", Utils.Decrypt(Utils.Encrypt("pw")));
        }

        [Fact]
        public void GenericDatabase_WritesRecordsAndFindsThem()
        {
            using var dir = new TempDir();
            using var db = new GenericDatabase<Reading>(dir.File("readings.db"), true);
            // Ten records with Time 0, 10, ... 90 and Value i * 1.5, so the last Value is 9 * 1.5
            // = 13.5.
            db.AppendRecords(Enumerable.Range(0, 10).Select(i => new Reading { Time = i * 10, Value = i * 1.5 }));

            Assert.Equal(10, db.TotalRecords);
            // The key 35 falls between record 3 (Time 30) and record 4 (Time 40); with the last
            // argument false the expected result is 4.
            Assert.Equal(4, db.FindRecordNumber(35L, r => r.Time, false));
            // Both bounds are inclusive: 30 to 50 returns the three records 30, 40 and 50.
            Assert.Equal(new long[] { 30, 40, 50 }, db.FindRecords(30L, 50L, r => r.Time, r => true).Select(r => r.Time).ToArray());
            Assert.Equal(new long[] { 0, 10, 20 }, db.FindRecords(0L, 20L, r => r.Time, r => true).Select(r => r.Time).ToArray());
            Assert.Equal(13.5, db.GetLastRecord().Value);
            // 31 to 33 lies between two stored keys, so nothing matches.
            Assert.Empty(db.FindRecords(31L, 33L, r => r.Time, r => true));
            // Ranges wholly after the last key or wholly before the first one must return empty,
            // not throw.
            Assert.Empty(db.FindRecords(100L, 200L, r => r.Time, r => true));
            Assert.Empty(db.FindRecords(-20L, -10L, r => r.Time, r => true));
            // true takes the last three records, false the first two; both come back in ascending
            // order.
            Assert.Equal(new long[] { 70, 80, 90 }, db.GetRecords(3, true, null).Select(r => r.Time).ToArray());
            Assert.Equal(new long[] { 0, 10 }, db.GetRecords(2, false, null).Select(r => r.Time).ToArray());

            using var one = new GenericDatabase<Reading>(dir.File("one.db"), true);
            // An empty database gives a default Reading from GetLastRecord, so Time is 0.
            Assert.Equal(0, one.GetLastRecord().Time);
            Assert.Empty(one.FindRecords(0L, 20L, r => r.Time, r => true));
            one.AppendRecord(new Reading { Time = 5 });
            // With a single record, the key 5 is found at record number 0.
            Assert.Equal(0, one.FindRecordNumber(5L, r => r.Time, false, 0));
        }

        [Fact]
        public void SerializationHelpers_RoundTripJsonBinaryAndXml()
        {
            var shape = new Shape { Name = "well", Extra = new Point3 { X = 7 } };

            string json = SerializationUtils.SerializeObject(shape);
            var fromJson = SerializationUtils.DeserializeObject<Shape>(json);
            Assert.Equal("well", fromJson.Name);
            Assert.Equal(7, Assert.IsType<Point3>(fromJson.Extra).X);

            string binary = SerializationUtils.SerializeObject(shape, true);
            // With the second argument true the result is Base64 text that begins with a fixed
            // prefix, unlike the JSON form.
            Assert.StartsWith("AAEAAAD", binary);
            var fromBinary = SerializationUtils.DeserializeObject<Shape>(binary);
            Assert.Equal(7, ((Point3)fromBinary.Extra).X);

            // The same DeserializeObject call also accepts XML text.
            var fromXml = SerializationUtils.DeserializeObject<Point3>("<?xml version=\"1.0\"?><Point3><X>3</X></Point3>");
            Assert.Equal(3, fromXml.X);

            // A type the data can't hold is refused, in JSON and in binary.
            var other = new Shape { Name = "well", Extra = new System.Collections.Specialized.StringCollection { "a" } };
            // A StringCollection in Extra is refused on the way back: DeserializeObject returns
            // null for both the JSON and the binary form.
            Assert.Null(SerializationUtils.DeserializeObject<Shape>(SerializationUtils.SerializeObject(other)));
            Assert.Null(SerializationUtils.DeserializeObject<Shape>(SerializationUtils.SerializeObject(other, true)));
            // The lower-level BinaryDeserializeObject throws a SerializationException for the same
            // data instead of returning null.
            Assert.ThrowsAny<System.Runtime.Serialization.SerializationException>(() => SerializationUtils.BinaryDeserializeObject<Shape>(SerializationUtils.BinarySerializeObject(other)));

            // Malformed JSON also gives null, and the cause is kept in LastError.
            Assert.Null(SerializationUtils.DeserializeObject<Shape>("{ not json"));
            Assert.NotNull(SerializationUtils.LastError);
        }

        [Fact]
        public void CompressString_RoundTrip_AndPlainTextPassesThrough()
        {
            // 200 repeats that include non-ASCII letters compress to a string shorter than the
            // input.
            string text = string.Concat(Enumerable.Repeat("ÄÖÜ plot data ", 200));

            string packed = General.CompressString(text);

            Assert.True(packed.Length < text.Length);
            Assert.Equal(text, General.DeCompressString(packed));
            // With the second argument true, input that was never compressed comes back unchanged.
            Assert.Equal("plain text", General.DeCompressString("plain text", true));
        }

        [Fact]
        public void JSONApplicationSettings_SaveAndLoad_AndLegacyXml()
        {
            using var dir = new TempDir();
            // The "sub" folder does not exist yet, so Save has to write there for the second Load
            // to see the new values.
            string file = dir.File("sub/user.config");
            // The first Load finds no file and returns an object holding the property defaults.
            var settings = JSONApplicationSettingsBase.Load<TestSettings>("VelviTiaTests", true, file);
            Assert.Equal("none", settings.Server);
            settings.Server = "db01";
            settings.Port = 5432;
            settings.Save();

            var loaded = JSONApplicationSettingsBase.Load<TestSettings>("VelviTiaTests", true, file);
            Assert.Equal("db01", loaded.Server);
            Assert.Equal(5432, loaded.Port);
            // CurrentSettingsFile reports the path the settings were loaded from.
            Assert.Equal(file, loaded.CurrentSettingsFile);

            string legacy = dir.File("legacy.config");
            // The older XML layout keeps Name and SerializedValue rows; values are matched to
            // properties by name, "1433" must be converted to the int Port, and the "Removed" row,
            // which has no property, must not stop the load.
            File.WriteAllText(legacy, "<?xml version=\"1.0\"?><DocumentElement>"
                + "<Settings><Name>Server</Name><SerializedValue>old01</SerializedValue></Settings>"
                + "<Settings><Name>Port</Name><SerializedValue>1433</SerializedValue></Settings>"
                + "<Settings><Name>Removed</Name><SerializedValue>x</SerializedValue></Settings>"
                + "</DocumentElement>");
            var old = JSONApplicationSettingsBase.Load<TestSettings>("VelviTiaTests", true, legacy);
            Assert.Equal("old01", old.Server);
            Assert.Equal(1433, old.Port);
        }

        [Fact]
        public async Task StreamUtility_CopiesWithProgress()
        {
            // 200,000 bytes, cast so the values wrap through 0 to 255.
            var data = Enumerable.Range(0, 200000).Select(i => (byte)i).ToArray();
            var source = new MemoryStream(data);
            var target = new MemoryStream();
            var done = new TaskCompletionSource<(long, long)>();
            // Only the Complete report is kept; TrySetResult ignores any repeat.
            var progress = new CopyToProgress(p => { if (p.State == StreamStateEnum.Complete) done.TrySetResult((p.BytesCopied, p.TotalBytes)); });

            await source.CopyToAsync(target, progress);

            Assert.Equal(data, target.ToArray());
            // Waits up to five seconds for the Complete report rather than assuming it came before
            // the await returned.
            var completed = await Task.WhenAny(done.Task, Task.Delay(5000)) == done.Task;
            Assert.True(completed, "no Complete report");
            // At completion, both the bytes copied and the total must equal the full 200,000.
            Assert.Equal((200000L, 200000L), done.Task.Result);
        }

        [Fact]
        public void TemporaryFiles_NamesFilesInSubFolderAndCleansUp()
        {
            var temp = new TemporaryFiles { CacheSize = 1 };
            temp.SubFolder = "velvitia-tests-" + Guid.NewGuid().ToString("N");
            string a = temp.GetTempFileName();
            // A given name is used as-is inside the subfolder, as the assertion below checks.
            string b = temp.GetTempFileName("named.csv");
            File.WriteAllText(a, "a");
            File.WriteAllText(b, "b");

            Assert.Equal(Path.Combine(Path.GetTempPath(), temp.SubFolder, "named.csv"), b);
            // Each unnamed call must produce a new name.
            Assert.NotEqual(a, temp.GetTempFileName());

            // CleanUp must delete both files; the non-recursive Directory.Delete then succeeds
            // only if the folder has been left empty.
            temp.CleanUp();
            Assert.False(File.Exists(a));
            Assert.False(File.Exists(b));
            Directory.Delete(Path.GetDirectoryName(a));
        }

        [Fact]
        public void MD5OfFile_GivesLowercaseHex()
        {
            using var dir = new TempDir();
            // UTF8Encoding(false) writes no byte-order mark, so the file holds only the three
            // bytes of "abc", whose MD5 is the expected lowercase hex string.
            File.WriteAllText(dir.File("abc.txt"), "abc", new UTF8Encoding(false));

            Assert.Equal("900150983cd24fb0d6963f7d28e17f72", cMD5.MD5OfFile(dir.File("abc.txt")));
        }
    }
}
