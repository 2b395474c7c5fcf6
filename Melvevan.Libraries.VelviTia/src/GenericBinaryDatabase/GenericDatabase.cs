/*
 * Stores values of T as fixed-size binary records laid end to end in one file, so record n always
 * starts at byte n times RecordSize. Writes marshal each struct into a pinned byte buffer and
 * append it. Reads marshal bytes back the same way. Every read opens its own short-lived stream
 * that shares read and write access. Appending, trimming and enumerating are serialised on this
 * instance's lock. Searches assume the file is sorted ascending by the key they are given, and
 * they reach records through the raw positional readers.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;

namespace Melvevan.Libraries.VelviTia.GenericBinaryDatabase
{
    /// <summary>
    /// T must marshal to a fixed size. The file holds nothing but consecutive records, with no
    /// header or separators, so position alone identifies a record.
    /// </summary>
    public class GenericDatabase<T> : IDisposable where T : struct
    {
        private readonly string _fileName;

        /// <summary>
        /// When forceNew is set, an existing file is deleted. Otherwise a file whose length is not
        /// a whole number of records is renamed with a ".bad" suffix, which leaves a missing file
        /// that later opens create as empty.
        /// </summary>
        public GenericDatabase(string fileName, bool forceNew)
        {
            _fileName = fileName;
            if (forceNew && File.Exists(_fileName))
            {
                File.Delete(_fileName);
            }
            else
            {
                // Validate also returns false for a missing file, so the File.Exists check keeps
                // Move from running when there is nothing to rename.
                if (!Validate())
                    if (File.Exists(_fileName))
                        File.Move(_fileName, _fileName + ".bad");
            }
        }

        /// <summary>
        /// This is the unmanaged, marshalled size of T, which is the exact number of bytes each
        /// record occupies on disk.
        /// </summary>
        public static int RecordSize
        {
            get
            {
                return Marshal.SizeOf(typeof(T));
            }
        }

        public bool Validate()
        {
            return Validate(_fileName);
        }
        /// <summary>
        /// A file is valid only if it exists and its length divides evenly by RecordSize. For
        /// example, with 16-byte records a 48-byte file is valid and a 50-byte file is not. An
        /// existing empty file counts as valid.
        /// </summary>
        private bool Validate(string localFilename)
        {
            bool isValid = false;
            if (File.Exists(localFilename))
            {
                FileInfo fileInfo = new FileInfo(localFilename);
                isValid = ((fileInfo.Length % GenericDatabase<T>.RecordSize) == 0);
            }

            return isValid;
        }

        public void AppendRecords(IEnumerable<T> records)
        {
            // The lock only orders callers that share this instance. Readers open the file with
            // FileShare.ReadWrite and can observe a partly written append.
            lock (this)
            {
                using (BinaryWriter binWriter = new BinaryWriter(new FileStream(_fileName, FileMode.Append)))
                {
                    foreach (T record in records)
                    {
                        var bytes = StructToByteArray(record);
                        binWriter.Write(bytes);
                    }
                }
            }
        }
        public void AppendRecord(T record)
        {
            lock (this)
            {
                var bytes = StructToByteArray(record);
                using (BinaryWriter binWriter = new BinaryWriter(new FileStream(_fileName, FileMode.Append)))
                {
                    binWriter.Write(bytes);
                }
            }
        }

        /// <summary>
        /// The buffer is pinned so StructureToPtr can write straight into managed memory. The last
        /// argument is false because the fresh buffer holds no earlier structure to free.
        /// </summary>
        private byte[] StructToByteArray(T record)
        {
            var bytes = new byte[Marshal.SizeOf(record)];
            GCHandle gcHandle = GCHandle.Alloc(bytes, GCHandleType.Pinned);
            Marshal.StructureToPtr(record, gcHandle.AddrOfPinnedObject(), false);
            gcHandle.Free();
            return bytes;
        }

        /// <summary>
        /// Consumes exactly RecordSize bytes from the reader's current position, so successive
        /// calls walk the file record by record.
        /// </summary>
        private T ByteArrayToStruct(BinaryReader reader)
        {
            T ret = default;
            var bytes = reader.ReadBytes(GenericDatabase<T>.RecordSize);
            GCHandle gcHandle = GCHandle.Alloc(bytes, GCHandleType.Pinned);
            ret = (T)Marshal.PtrToStructure(gcHandle.AddrOfPinnedObject(), typeof(T));
            gcHandle.Free();
            return ret;
        }
        /// <summary>
        /// OpenOrCreate makes a missing database file appear as an empty one, and ReadWrite sharing
        /// lets appends continue while this reader is open.
        /// </summary>
        private BinaryReader OpenBinaryReader()
        {
            //直接从文件中读取
            return new BinaryReader(new FileStream(_fileName, FileMode.OpenOrCreate, FileAccess.Read, FileShare.ReadWrite));
        }

        /// <summary>
        /// Keeps only the newest records that fit within the size limit. It copies them to a ".wrk"
        /// file, moves the current file to ".bak", replacing any older backup, and renames the
        /// working file into place.
        /// </summary>
        public bool ReduceToSize(long databaseSizeMB)
        {
            bool wasReduced = false;

            lock (this)
            {
                if (Validate())
                {
                    string localFilename = Path.ChangeExtension(_fileName, "wrk");
                    using (BinaryReader binaryReader = OpenBinaryReader())
                    {
                        // The megabyte limit is converted to bytes, so a limit of 2 becomes
                        // 2097152.
                        databaseSizeMB = databaseSizeMB * 1024 * 1024;

                        if (binaryReader.BaseStream.Length > databaseSizeMB)
                        {
                            // The number of records to drop is rounded down. With a 1048576-byte
                            // limit, a 1048600-byte file and 16-byte records, the excess of 24
                            // bytes drops 1 record, so the copy starts at byte 16. The kept part
                            // can therefore exceed the limit by less than one record.
                            long skipNoRecords = (binaryReader.BaseStream.Length - databaseSizeMB) / GenericDatabase<T>.RecordSize;
                            binaryReader.BaseStream.Seek(skipNoRecords * GenericDatabase<T>.RecordSize, SeekOrigin.Begin);

                            using (BinaryWriter binWriter = new BinaryWriter(new FileStream(localFilename, FileMode.Create)))
                            {
                                while (binaryReader.BaseStream.Position < binaryReader.BaseStream.Length)
                                {
                                    // Copies in fixed-size chunks until the end. ReadBytes returns
                                    // fewer bytes for the final chunk.
                                    binWriter.Write(binaryReader.ReadBytes(81960));
                                }
                            }
                        }
                    }
                    // The swap happens only if a correctly sized working file exists. The
                    // record-aligned seek keeps the copied length a multiple of RecordSize.
                    if (Validate(localFilename))
                    {
                        var bakFile = Path.ChangeExtension(_fileName, "bak");
                        if (File.Exists(bakFile))
                            File.Delete(bakFile);
                        File.Move(_fileName, bakFile);
                        File.Move(localFilename, _fileName);
                        wasReduced = true;
                    }
                }
            }
            return wasReduced;
        }

        /// <summary>
        /// Reads records in file order and passes each one to scanAction. Returning false from the
        /// callback stops the scan early.
        /// </summary>
        public void Enumerate(Func<T, bool> scanAction)
        {
            lock (this)
            {
                using (BinaryReader binaryReader = OpenBinaryReader())
                {
                    while (binaryReader.BaseStream.Position < binaryReader.BaseStream.Length)
                    {
                        var record = ByteArrayToStruct(binaryReader);
                        var cont = scanAction(record);
                        if (!cont)
                        {
                            break;
                        }

                    }
                }
            }
        }
        #region Binary Search

        /// <summary>
        /// Returns the index from FuzzyBinarySearch, or null when the value lies outside the
        /// first-to-last key range.
        /// </summary>
        public long? FindRecordNumber<TValue>(TValue searchValue, Func<T, TValue> valueGetter, bool isEndSearch, long? startHint = null) where TValue : IComparable
        {
            return FuzzyBinarySearch(searchValue, valueGetter, isEndSearch, startHint);
        }

        /// <summary>
        /// The start search finds the first record whose key is at least startValue. Using it as a
        /// hint, the end search finds the last record whose key is at most endValue. The inclusive
        /// range is then read and filtered by isMatch. A range wholly above the last key or below the
        /// first key gives an empty list; otherwise a null from either search makes GetRecords fall
        /// back to the first or last record.
        /// </summary>
        public List<T> FindRecords<TValue>(TValue startValue, TValue endValue, Func<T, TValue> valueGetter, Func<T, bool> isMatch) where TValue : IComparable
        {
            if (valueGetter(GetLastRecord()).CompareTo(startValue) < 0 || valueGetter(GetFirstRecord()).CompareTo(endValue) > 0)
                return new List<T>();
            var startRecord = FuzzyBinarySearch(startValue, valueGetter, isEndSearch: false);
            var endRecord = FuzzyBinarySearch(endValue, valueGetter, isEndSearch: true, startHint: startRecord);
            return GetRecords(startRecord, endRecord, isMatch);
        }

        // Method 1: Fuzzy binary search
        // Use this if exacty matching value is not expected.
        // Loops until end position is within 2 records
        private long? FuzzyBinarySearch<TValue>(TValue searchValue, Func<T, TValue> valueGetter, bool isEndSearch, long? startHint = null) where TValue : IComparable
        {
            // This is a bisection over record indexes. pos1 and pos2 close in on each other until
            // they are adjacent. Every probe reopens the file through GetRecord.
            long? resultPosition = null;
            // Check the edges; an empty file holds no key to find.
            if (TotalRecords == 0 || valueGetter(GetFirstRecord()).CompareTo(searchValue) > 0)
                return null;
            // Returns null when the value is below the first key or above the last key, which also
            // relies on ascending order.
            var lastRecord = valueGetter(GetLastRecord());
            if (lastRecord.CompareTo(searchValue) < 0)
                return null;

            // Start search
            // pos1 starts one before the first index, or before the hint, so a search can settle on
            // record 0 or on the hint itself.
            long pos1 = (startHint ?? 0) - 1;
            // pos2 starts one past the last index, so the final record can still be probed.
            long pos2 = TotalRecords;
            long chkPos = (pos1 + pos2) / 2;
            // Example with keys 0,10,…,90 and a search for 35: the probes at 5, 2, 3 and 4 leave
            // pos1=3 and pos2=4. A start search returns 4, the first key of at least 35, which is
            // 40. An end search returns 3, the last key of at most 35, which is 30.
            while (true)
            {
                // Get value
                var record1 = GetRecord(chkPos);
                var val1 = valueGetter(record1);
                // Compare value
                var comparison = val1.CompareTo(searchValue);
                // For an end search, equal keys move the lower bound, so the search settles on the
                // last record that is not greater than the value.
                if (isEndSearch)
                {
                    if (comparison > 0) // isGreaterThan
                        pos2 = chkPos;
                    else
                        pos1 = chkPos; // isLessThan or isEqual);
                }
                else
                {
                    // For a start search, equal keys move the upper bound, and the final +1 lands
                    // on the first record that is not less than the value.
                    if (comparison < 0) // isLessThan
                        pos1 = chkPos;
                    else
                        pos2 = chkPos; // isGreaterThan or isEqual
                }
                // Set new check pos
                chkPos = (pos1 + pos2) / 2;
                // Check break condition
                if ((pos2 - pos1) == 1)
                    resultPosition = isEndSearch ? pos1 : pos2;
                // Break if result was found
                if (resultPosition != null)
                    break;
            }
            // Return the result
            return resultPosition;
        }

        #endregion

        #region Sequential Find

        /// <summary>
        /// Scans the whole file without taking the lock. A null isMatch accepts every record.
        /// </summary>
        public List<T> SequentialFindRecords(Func<T, bool> isMatch, Func<T, bool> abort)
        {
            List<T> result = new List<T>();
            long recordsRead = 0;
            using (BinaryReader binaryReader = OpenBinaryReader())
            {
                while (binaryReader.BaseStream.Position < binaryReader.BaseStream.Length)
                {
                    var struct01 = ByteArrayToStruct(binaryReader);
                    if (isMatch == null || isMatch(struct01))
                    {
                        result.Add(struct01);
                    }
                    // Abort is tested after the match, so the record that triggers it is still
                    // added if it matched.
                    if (abort?.Invoke(struct01) == true)
                    {
                        break;
                    }
                    recordsRead++;
                }
            }
            return result;
        }
        #endregion

        #region Raw Mode

        /// <summary>
        /// Returns a zeroed T when recordNumber points at or past the end of the file, because the
        /// position is clamped to the file length and nothing is read there.
        /// </summary>
        public T GetRecord(long recordNumber)
        {
            T record = new T();
            using (BinaryReader binaryReader = OpenBinaryReader())
            {
                var pos = recordNumber * GenericDatabase<T>.RecordSize;
                if (pos > binaryReader.BaseStream.Length)
                    pos = binaryReader.BaseStream.Length;
                binaryReader.BaseStream.Seek(pos, SeekOrigin.Begin);
                if (binaryReader.BaseStream.Position < binaryReader.BaseStream.Length)
                    record = ByteArrayToStruct(binaryReader);
            }
            return record;
        }

        /// <summary>
        /// Get count records from the start or end of Database
        /// </summary>
        /// <param name="count"></param>
        /// <param name="fromEnd"></param>
        /// <param name="isMatch"></param>
        /// <returns></returns>
        public List<T> GetRecords(int count, bool fromEnd, Func<T, bool> isMatch)
        {
            // Turns a count into start and end indexes and hands them to the range overload, which
            // clamps them to the file.
            long startPos = 0;
            long endPos = 0;
            // Determine start and end record nos
            if (fromEnd)
            {
                endPos = TotalRecords - 1;
                startPos = endPos - count + 1;
            }
            else
            {
                startPos = 0;
                endPos = count - 1;
            }
            return GetRecords(startPos, endPos, isMatch);
        }
        /// <summary>
        /// Reads records from start to end, including both ends. A null start means 0 and a null
        /// end means the last record.
        /// </summary>
        public List<T> GetRecords(long? start, long? end, Func<T, bool> isMatch)
        {
            List<T> result = new List<T>();
            // The bounds are clamped into the file. On an empty file pos2 is -1, so offset2 is 0
            // and an empty list comes back.
            long pos1 = Math.Max(start ?? 0, 0);
            long pos2 = Math.Min(end ?? (TotalRecords - 1), TotalRecords - 1);
            long offset1 = pos1 * GenericDatabase<T>.RecordSize;
            // The offset points just past record pos2. For start 2, end 4 and 16-byte records, the
            // read runs from byte 32 to byte 80 and returns records 2, 3 and 4.
            long offset2 = (pos2 + 1) * GenericDatabase<T>.RecordSize;
            long recsRead = pos1;
            using (BinaryReader binaryReader = OpenBinaryReader())
            {
                binaryReader.BaseStream.Seek(offset1, SeekOrigin.Begin);
                while (binaryReader.BaseStream.Position < offset2)
                {
                    var record01 = ByteArrayToStruct(binaryReader);
                    if (isMatch == null || isMatch(record01))
                    {
                        result.Add(record01);
                    }
                    recsRead++;
                }
            }
            return result;
        }

        public T GetFirstRecord()
        {
            return GetRecord(0);
        }
        public T GetLastRecord()
        {
            return GetRecord(Math.Max(TotalRecords - 1, 0));
        }

        /// <summary>
        /// Reopens the file on every access, creating it if missing. Integer division ignores any
        /// trailing partial record.
        /// </summary>
        public long TotalRecords
        {
            get
            {
                long result = 0;
                using (var fileStream = new FileStream(_fileName, FileMode.OpenOrCreate, FileAccess.Read, FileShare.ReadWrite))
                {
                    if (fileStream.Length > 0)
                    {
                        using (BinaryReader binaryReader = new BinaryReader(fileStream))
                        {
                            result = (binaryReader.BaseStream.Length / GenericDatabase<T>.RecordSize);
                        }
                    }
                }
                return result;
            }
        }
        #endregion

        #region IDisposable Support
        /// <summary>
        /// The instance holds no open streams between calls, so disposal only sets this flag.
        /// </summary>
        private bool disposedValue = false;

        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                }

                disposedValue = true;
            }
        }

        // This code added to correctly implement the disposable pattern.
        public void Dispose()
        {
            // Do not change this code. Put cleanup code in Dispose(bool disposing) above.
            Dispose(true);
        }
        #endregion
    }
}
