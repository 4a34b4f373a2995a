/*
 * Copies one file, or every file matching a wildcard pattern, from a source folder to a
 * destination folder in chunks, and reports progress, throughput and time remaining through events
 * and public properties. BeginCopy or BeginCopyAsync runs StartCopy. StartCopy validates the
 * settings, builds the Files list of relative paths, creates the destination folders, copies each
 * file inside a retry loop that can resume a partial file, and then settles the final status.
 * PauseCopy, ResumeCopy and StopCopy set flags and log, and the copy loop polls those flags
 * between chunks and during retry waits. SetCopyStatus raises StatusChanged and CopyComplete, and
 * an optional throttle adjusts a per-chunk sleep toward MaxBitsPerSecond.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Management;
using System.Threading;
using System.Threading.Tasks;

namespace Belreria.RemoteInstall.Core.Actions {
    /// <summary>
    /// Marked serializable, so the settings, counters and log held in the fields below are part of
    /// an instance's serialized state.
    /// </summary>
    [Serializable()]
    public class MyFileCopy {

        #region Events
        /// <summary>
        /// The field: target applies NonSerialized to the compiler-generated delegate field behind
        /// each event, so subscribers are not serialized with the instance.
        /// </summary>
        [field: NonSerialized()]
        public event PercentChangedEventHandler PercentChanged;

        [field: NonSerialized()]
        public event CopyCompleteEventHandler CopyComplete;

        [field: NonSerialized()]
        public event StatusChangedEventHandler StatusChanged;

        [field: NonSerialized()]
        public event AttemptRetryEventHandler AttemptRetry;
        #endregion

        #region Constructors
        /// <summary>
        /// Subscribes the instance's own handler to PercentChanged before anything else, so bound
        /// progress-bar objects are updated ahead of handlers a caller adds later. Paths are stored
        /// as given here; unlike the Source and Destination setters, the constructor does not trim
        /// them.
        /// </summary>
        public MyFileCopy(string Source, string Destination, string FileToCopy, bool IncludeSubFolders = true, bool OverwriteExisting = false) {
            PercentChanged += new PercentChangedEventHandler(MyFileCopy_PercentChanged);
            _Source = Source;
            _Destination = Destination;
            _FileToCopy = FileToCopy;
            _OverwriteExisting = OverwriteExisting;
            _IncludeSubDirectories = IncludeSubFolders;
        }
        #endregion

        #region Variables
        private string _Source = "";
        private string _Destination = "";
        private string _FileToCopy = "";

        /// <summary>
        /// Accumulated text written by WriteLogLine; it grows for the life of the instance and is
        /// not cleared between runs.
        /// </summary>
        private string _Log = "";
        /// <summary>
        /// Both byte counts describe the current file only: TotalBytes is the current source file's
        /// length and BytesSoFar its destination's length, so they restart with each file of a
        /// multi-file copy.
        /// </summary>
        private long _BytesSoFar;
        private long _TotalBytes;
        private string _LastErrorText = "";
        /// <summary>
        /// Latest computed rate in bits per second, which the BitsPerSecond property formats; it is
        /// set to 0 when a file reaches 100 percent.
        /// </summary>
        public long _BitsPerSecondNum;
        private int _PercentComplete;
        private TimeSpan _EstimatedTimeRemaining = new TimeSpan();
        private CopyStatusType _CopyStatus = CopyStatusType.None;
        /// <summary>
        /// Defaults: wait 10 seconds between tries, retry up to 5 times after the first failure,
        /// and use no per-chunk delay. A MaxBitsPerSecond of -1 turns the adaptive throttle off.
        /// </summary>
        private int _WaitSeconds = 10;
        private int _NumRetries = 5;
        private int _BandwidthDelay = 0;
        private bool _Resumable = true;
        private bool _WasResumed = false;
        private long _MaxBitsPerSecond = -1;
        /// <summary>
        /// Bytes moved during the current attempt only. It is reset at each attempt, so the bytes
        /// already in a resumed file do not inflate the measured rate.
        /// </summary>
        private long _BytesSinceStart = 0;
        private DateTime _StartTime;
        private DateTime _EndTime;
        /// <summary>
        /// PauseCopy, ResumeCopy and StopCopy set these flags from other threads, and the copy loop
        /// polls them. _HasStopped instead marks that StartCopy has finished, and it backs the
        /// IsStopped property.
        /// </summary>
        private bool _IsPaused = false;
        private bool _IsStopped = false;
        private bool _HasStopped = false;

        private bool _IncludeSubDirectories = false;
        private bool _OverwriteExisting = false;

        #region ThreadMgmt
        private AutoResetEvent _WaitEvent = new AutoResetEvent(false);
        #endregion ThreadMgmt
        #endregion

        public delegate void PercentChangedEventHandler(MyFileCopy Sender, int Percent, long BytesSoFar, string TimeRemaining, string BitsPerSecond, int TotalPercent);
        public delegate void CopyCompleteEventHandler(MyFileCopy Sender);
        public delegate void StatusChangedEventHandler(MyFileCopy Sender, CopyStatusType Status);
        public delegate void AttemptRetryEventHandler(MyFileCopy Sender, int RetryAttemptNumber, int RetryAttemptsRemaining, string ErrorMessage);

        public enum CopyStatusType {
            Complete,
            Interrupted,
            Failed,
            InProgress,
            None
        }

        #region Required Properties
        public string Source {
            get {
                return _Source;
            }
            set {
                // While a copy is in progress the new value is dropped and only LastErrorText
                // records why; the value is trimmed, so a null value throws
                // NullReferenceException.
                if (_CopyStatus != CopyStatusType.InProgress) {
                    _Source = value.Trim();
                }
                else {
                    _LastErrorText = "Cannot set the source or destination values while a copy is in progress";
                }
            }
        }

        public string Destination {
            get {
                return _Destination;
            }
            set {
                if (_CopyStatus != CopyStatusType.InProgress) {
                    _Destination = value.Trim();
                }
                else {
                    _LastErrorText = "Cannot set the source or destination values while a copy is in progress";
                }
            }
        }

        public string FileToCopy {
            get {
                return _FileToCopy;
            }
            // Unlike Source and Destination, this value is not trimmed and can be changed
            // mid-copy. StartCopy reads it once to build the file list, so a later change affects
            // only the next run.
            set {
                _FileToCopy = value;
            }
        }
        #endregion

        #region Output-only Properties
        public string Log {
            get {
                return _Log;
            }
        }

        public string LastErrorText {
            get {
                return _LastErrorText;
            }
        }

        public long TotalBytes {
            get {
                return _TotalBytes;
            }
        }

        public long BytesSoFar {
            get {
                return _BytesSoFar;
            }
        }

        /// <summary>
        /// Formats _BitsPerSecondNum with FormatBPS; for example, 2048 gives "2Kbps".
        /// </summary>
        public string BitsPerSecond {
            get {
                return FormatBPS(_BitsPerSecondNum);
            }
        }

        public int PercentComplete {
            get {
                return _PercentComplete;
            }
        }

        private int _TotalPercentComplete;
        /// <summary>
        /// Progress across all files of a run. The calculation in StartCopy counts only finished
        /// files when there are several.
        /// </summary>
        public int TotalPercentComplete {
            get {
                return _TotalPercentComplete;
            }
        }

        public string EstimatedTimeRemainingString {
            get {
                return FormatTimeSpan(_EstimatedTimeRemaining);
            }
        }

        public TimeSpan EstimatedTimeRemaining {
            get {
                return _EstimatedTimeRemaining;
            }
        }
        #endregion

        #region Properties
        /// <summary>
        /// Negative values for these three settings are clamped to 0. A wait of 0 makes retries
        /// immediate, and 0 retry attempts makes the first failure final.
        /// </summary>
        public int RetryWaitSeconds {
            get {
                return _WaitSeconds;
            }
            set {
                if (value < 0) {
                    value = 0;
                }
                _WaitSeconds = value;
            }
        }

        public int RetryAttempts {
            get {
                return _NumRetries;
            }
            set {
                if (value < 0) {
                    value = 0;
                }
                _NumRetries = value;
            }
        }

        public int BandwidthDelay {
            get {
                return _BandwidthDelay;
            }
            set {
                if (value < 0) {
                    value = 0;
                }
                _BandwidthDelay = value;
            }
        }

        public bool Resumable {
            get {
                return _Resumable;
            }
            set {
                _Resumable = value;
            }
        }

        public bool WasResumed {
            get {
                return _WasResumed;
            }
        }

        /// <summary>
        /// Any value other than -1 turns on the adaptive throttle in StartCopy, which then rewrites
        /// BandwidthDelay itself while copying; the value is not validated.
        /// </summary>
        public long MaxBitsPerSecond {
            get {
                return _MaxBitsPerSecond;
            }
            set {
                _MaxBitsPerSecond = value;
            }
        }

        public CopyStatusType CopyStatus {
            get {
                return _CopyStatus;
            }
        }

        /// <summary>
        /// Reports _HasStopped, not the stop request. It turns true when StartCopy finishes by any
        /// return path, and it stays false if StartCopy threw on missing settings.
        /// </summary>
        public bool IsStopped {
            get {
                return _HasStopped;
            }
        }

        public bool IncludeSubDirectories {
            get {
                return _IncludeSubDirectories;
            }
            set {
                _IncludeSubDirectories = value;
            }
        }

        public bool Overwrite {
            get {
                return _OverwriteExisting;
            }
            set {
                _OverwriteExisting = value;
            }
        }

        #region ThreadManagement
        /// <summary>
        /// Generated once per instance and never changed, so callers can tell concurrent copies
        /// apart.
        /// </summary>
        public Guid UniqueId = Guid.NewGuid();

        private object _ProgressBarObjectFile;
        /// <summary>
        /// Can be any object whose settable Value property accepts an int. The built-in
        /// PercentChanged handler sets that property through reflection to the current file's
        /// percent.
        /// </summary>
        public object ProgressBarObjectFile {
            get {
                return _ProgressBarObjectFile;
            }
            set {
                _ProgressBarObjectFile = value;
            }
        }

        private object _ProgressBarObjectTotal;
        /// <summary>
        /// Works like ProgressBarObjectFile, but receives the total percent across all files.
        /// </summary>
        public object ProgressBarObjectTotal {
            get {
                return _ProgressBarObjectTotal;
            }
            set {
                _ProgressBarObjectTotal = value;
            }
        }

        /// <summary>
        /// Relative path of the file being copied. It is set together with CurrentFileNumber, its
        /// 1-based position in Files, at the start of every attempt.
        /// </summary>
        public string CurrentFile { get; private set; }

        public int CurrentFileNumber { get; set; }

        /// <summary>
        /// Relative paths, under Source and Destination, of the files selected for the current run;
        /// StartCopy rebuilds the list on every run.
        /// </summary>
        public List<string> Files { get; private set; }

        #endregion ThreadManagement
        #endregion

        /// <summary>
        /// Raises CopyComplete on every call with Complete, even when the status is already
        /// Complete, while StatusChanged fires only on an actual change. Both events run before
        /// _CopyStatus is assigned, so a handler that reads CopyStatus still sees the previous
        /// value.
        /// </summary>
        private void SetCopyStatus(CopyStatusType newCopyStatus) {
            switch (newCopyStatus) {
                case CopyStatusType.Complete:
                    if (CopyComplete != null) {
                        CopyComplete(this);
                    }
                    break;
            }

            if (newCopyStatus != _CopyStatus) {
                if (StatusChanged != null) {
                    StatusChanged(this, newCopyStatus);
                }
            }
            _CopyStatus = newCopyStatus;
        }

        #region Public Functions

        /// <summary>
        /// Takes effect only while a copy runs or waits between retries. The loop then spins in 5
        /// ms sleeps at the next chunk boundary until ResumeCopy clears the flag.
        /// </summary>
        public void PauseCopy() {
            if (_CopyStatus == CopyStatusType.InProgress | _CopyStatus == CopyStatusType.Interrupted) {
                WriteLogLine("Pause copy command was issued.");
                _IsPaused = true;
            }
            else {
                WriteLogLine("Copy stop command was issued but was not fired because copy had not started.");
            }
        }

        /// <summary>
        /// Clears the flag whatever the status is; calling it with no pause pending only adds a log
        /// line.
        /// </summary>
        public void ResumeCopy() {
            WriteLogLine("Resume copy command was issued.");
            _IsPaused = false;
        }

        /// <summary>
        /// Only sets a request flag. The copy loop notices it between chunks, during a retry wait
        /// or before the next file, and StartCopy clears it again when it finishes.
        /// </summary>
        public void StopCopy() {
            if (_CopyStatus == CopyStatusType.InProgress | _CopyStatus == CopyStatusType.Interrupted) {
                WriteLogLine("Copy stop command was issued.");
                _IsStopped = true;
            }
            else {
                WriteLogLine("Copy stop command was issued but was not fired because copy had not started.");
            }
        }
        #endregion

        #region Private Functions
        /// <summary>
        /// Each entry starts on a new line and is prefixed with DateTime.Now in the current
        /// culture's default format.
        /// </summary>
        private void WriteLogLine(string str) {
            _Log = _Log + Environment.NewLine + DateTime.Now.ToString() + str;
        }

        /// <summary>
        /// Picks a unit in 1024-based steps. Values up to 1023 stay in bps, and values up to
        /// 1048575 are divided by 1024, so 3000 gives 3Kbps after rounding 2.93. Larger values are
        /// divided by 1048576, so 3000000 gives 3Mbps from 2.86.
        /// </summary>
        private string FormatBPS(long bps) {
            if (bps <= 1023) {
                return Math.Round((Double)bps, 0).ToString() + "bps";
            }
            else if (bps >= 1024 && bps <= 1048575) {
                return Math.Round(bps * 0.0009765625, 0) + "Kbps";
            }
            else if (bps >= 1048576) {
                return Math.Round((double)bps / 1024 / 1024, 0) + "Mbps";
            }
            else {
                return Math.Round((Double)bps, 0) + "bps";
            }
        }

        /// <summary>
        /// Builds a comma-separated list of the non-zero parts, removing each unit before checking
        /// the next. One hour, 5 minutes and 3 seconds gives "1 hr(s), 5 min(s), 3 sec(s)", and a
        /// zero span gives an empty string.
        /// </summary>
        private string FormatTimeSpan(TimeSpan time_span, Boolean whole_seconds = true) {
            string result = "";
            if (time_span.Days > 0) {
                result += ", " + time_span.Days.ToString() + " day(s)";
                time_span = time_span.Subtract(new TimeSpan(time_span.Days, 0, 0, 0));
            }
            if (time_span.Hours > 0) {
                result += ", " + time_span.Hours.ToString() + " hr(s)";
                time_span = time_span.Subtract(new TimeSpan(0, time_span.Hours, 0, 0));
            }
            if (time_span.Minutes > 0) {
                result += ", " + time_span.Minutes.ToString() + " min(s)";
                time_span = time_span.Subtract(new TimeSpan(0, 0, time_span.Minutes, 0));
            }
            if (whole_seconds) {
                if (time_span.Seconds > 0) {
                    result += ", " + time_span.Seconds.ToString() + " sec(s)";
                }
            }
            else {
                // When fractional seconds are requested, the remaining seconds and their fraction
                // are appended even when they are zero.
                result += ", " + time_span.TotalSeconds.ToString() + " sec(s)";
            }
            if (result.Length > 0) {
                // Drops the leading ", " that every part is written with.
                result = result.Substring(2);
            }
            return result;
        }
        #endregion

        /// <summary>
        /// Method to call to initially kick off the process.
        /// This will NOT return until the copy process has completed
        /// </summary>
        /// <exception>
        /// May throw exceptions if the source or destination have not been defined prior to execution.</exception>
        public void BeginCopy() {
            //This is a blocking call
            Task t = new Task(() => {
                StartCopy();
            });
            // RunSynchronously executes StartCopy on the calling thread. An exception that
            // StartCopy throws is stored in the task, and Wait rethrows it wrapped in an
            // AggregateException.
            t.RunSynchronously();
            t.Wait();
            _EndTime = DateTime.Now;
        }

        /// <summary>
        /// Method to call to initially kick off the process.
        /// This will return immediately.
        /// </summary>
        /// <exception>
        /// May throw exceptions if the source or destination have not been defined prior to execution.</exception>
        public void BeginCopyAsync() {

            /*=============================================================================
               Because this function is designed to return quickly as it is starting the
               copy in a separate thread, any caller will not receive any exceptions
               this function may fire immediately.
              ===============================================================================*/
            Task t = new Task(() => {
                StartCopy();
            });
            // StartCopy runs on a thread-pool thread. Exceptions thrown for missing settings stay
            // inside the task, which is not returned, and CopyStatus is left as None.
            t.Start();
            _EndTime = DateTime.Now;
        }

        #region Copy Process
        /// <summary>
        /// Runs the whole copy on the calling thread and does not return until every file has been
        /// handled or the run has ended early. Every early return after validation sets
        /// _HasStopped, so IsStopped reports the end.
        /// </summary>
        private void StartCopy() {
            _StartTime = DateTime.Now;
            _HasStopped = false;
            // Resets the status to None at the start of every run, which raises StatusChanged if a
            // previous run left another status.
            SetCopyStatus(CopyStatusType.None);

            // These checks throw before anything sets _HasStopped, so a run that fails here leaves
            // IsStopped false.
            if (string.IsNullOrEmpty(_Source)) {
                throw new Exception("Error: Source was not defined");
            }
            if (string.IsNullOrEmpty(_Destination)) {
                throw new Exception("Error: Destination was not defined");
            }
            if (string.IsNullOrEmpty(_FileToCopy)) {
                throw new Exception("Error: FileToCopy was not defined");
            }

            WriteLogLine("Beginning file copy process");
            WriteLogLine("Source: " + _Source);
            WriteLogLine("Destination: " + _Destination);
            WriteLogLine("Overwrite: " + _OverwriteExisting);
            WriteLogLine("Include SubDirectories: " + _IncludeSubDirectories);

            WriteLogLine("File: " + _FileToCopy);
            WriteLogLine("Resumable: " + _Resumable);
            WriteLogLine("Bandwidth Delay: " + _BandwidthDelay);

            Files = new List<string>();

            // A ? or * anywhere in FileToCopy switches to a pattern search under Source; otherwise
            // FileToCopy is treated as one relative path.
            if (_FileToCopy.Contains("?") | _FileToCopy.Contains("*")) {
                //wildcard file(s) found
                string[] foundFiles = Directory.GetFiles(_Source, _FileToCopy, _IncludeSubDirectories ? SearchOption.AllDirectories : SearchOption.TopDirectoryOnly);
                // An empty match counts as Complete, not Failed, so CopyComplete is raised with
                // zero files copied, and LastErrorText explains that nothing was found.
                if (foundFiles.GetUpperBound(0) < 0) {
                    SetCopyStatus(CopyStatusType.Complete);
                    WriteLogLine("No files were copied because no files were found matching the criteria '" + _FileToCopy + "'.");
                    _LastErrorText = "No files were copied because no files were found matching the criteria '" + _FileToCopy + "'.";
                    _HasStopped = true;
                    return;
                }
                string file = "";
                // Each match is made relative to Source so that it can be joined onto Destination;
                // for a Source of C:\src, the match C:\src\sub\a.txt becomes sub\a.txt.
                foreach (string x in foundFiles) {
                    //Get the file partial path from the source
                    file = x.Replace(_Source, "");
                    //If that path start with a \ (or the / that Mono's GetFiles gives) remove it

                    if (file.StartsWith("\\") || file.StartsWith("/")) {
                        file = file.Substring(1);
                    }
                    Files.Add(file);
                }
                WriteLogLine(Files.Count + " files were found matching the criteria '" + _FileToCopy + "'.");
            }
            else {
                //no wildcards found. assume single file copy
                if (!File.Exists(Path.Combine(_Source, _FileToCopy))) {
                    // A missing single file fails the whole run at once, without using the retry
                    // settings.
                    SetCopyStatus(CopyStatusType.Failed);
                    WriteLogLine("Error: Source file was not found or was not accessible");
                    _LastErrorText = "The source file was not found or was not accessible";
                    _HasStopped = true;
                    return;
                }
                Files.Add(_FileToCopy);
            }

            try {
                if (!Directory.Exists(_Destination)) {
                    // Create directory and if needed its parent directories
                    Directory.CreateDirectory(_Destination);
                }
            } catch (Exception ex) {
                SetCopyStatus(CopyStatusType.Failed);
                _LastErrorText = "An error occurred creating or accessing the destination directory: " + ex.Message;
                WriteLogLine("Error: An occurred creating or accessing the destination directory: " + ex.Message);
                _HasStopped = true;
                return;
            }

            // The streams are declared outside the loops so the catch and cleanup blocks can close
            // whatever the last attempt opened. They start null, and the retry logic reads null as
            // no destination opened yet.
            FileStream inputStream = null;
            FileStream outputStream = null;
            Int32 previousPercent = -1;
            Int32 fileCounter = 0;
            Int32 retryAttempts;
            Boolean mustResume;
            Boolean anyFailed = false;
            Int32 attempt;
            // Files are copied one at a time in list order, and a failed file does not stop the
            // later ones.
            foreach (string f in Files) {
                if (_IsStopped) {
                    //user stopped the copy. No further file is opened
                    break;
                }

                // fileCounter is 1-based and drives CurrentFileNumber and TotalPercentComplete.
                fileCounter++;
                //Reset so this file will report properly
                previousPercent = -1;
                retryAttempts = 0;
                mustResume = false;
                attempt = 0;

                // Each file's own subfolder is created before copying, since with AllDirectories
                // the matches can sit in nested folders.
                // The full path first: under Mono, GetDirectoryName of a UNC path mixes separators.
                string outDir = Path.GetDirectoryName(Path.GetFullPath(Path.Combine(_Destination, f)));
                if (!Directory.Exists(outDir)) {
                    try {
                        // Create directory and if needed its parent directories
                        Directory.CreateDirectory(outDir);
                    } catch (Exception ex) {
                        SetCopyStatus(CopyStatusType.Failed);
                        _LastErrorText = "An error occurred creating or accessing the destination directory: " + ex.Message;
                        WriteLogLine("Error: An occurred creating or accessing the destination directory: " + ex.Message);
                        _HasStopped = true;
                        return;
                    }
                }

                #region RetryLoop
                // Each pass is one attempt at the current file. Break leaves the loop after a
                // completed, skipped, stopped or finally failed attempt, and continue repeats it
                // after a retry wait.
                while (true) {
                    CurrentFile = f;
                    CurrentFileNumber = fileCounter;

                    _BytesSinceStart = 0;

                    // Sets the status back to InProgress on each attempt, so a retry after
                    // Interrupted raises StatusChanged again.
                    SetCopyStatus(CopyStatusType.InProgress);
                    try {
                        // The source is opened with FileShare.ReadWrite, so it can be read even
                        // while another process has it open for writing.
                        inputStream = new FileStream(Path.Combine(_Source, f), FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
                        // mustResume is true only after a failed attempt that had opened the
                        // destination. A retry then reopens that partial file without truncating
                        // it, and the overwrite check is skipped because this copy created it.
                        if (_Resumable && mustResume) {
                            if (File.Exists(Path.Combine(_Destination, f))) {
                                _WasResumed = true;
                            }
                            // OpenOrCreate keeps the bytes already in the partial file instead of
                            // truncating it.
                            outputStream = new FileStream(Path.Combine(_Destination, f), FileMode.OpenOrCreate, FileAccess.Write);
                        }
                        else {
                            // An existing destination file is skipped, not treated as an error.
                            // The retry loop is left with the status still InProgress, and the
                            // file counts toward a Complete result.
                            if (!_OverwriteExisting && File.Exists(Path.Combine(_Destination, f))) {
                                WriteLogLine("File '" + Path.Combine(_Destination, f) + "' exist and overwrite is set to false.");
                                break;
                            }

                            _WasResumed = false;
                            outputStream = new FileStream(Path.Combine(_Destination, f), FileMode.Create, FileAccess.Write);
                        }
                        // Chunks are 64001 bytes, and the buffer shrinks further down when fewer
                        // bytes remain.
                        Byte[] buffer = new Byte[64001];

                        if (_WasResumed) {
                            // Both streams are positioned one byte before the end of the partial
                            // file, so the last byte already written is read and written again.
                            // When the partial file is empty, both streams start at 0.
                            inputStream.Position = outputStream.Length > 0 ? outputStream.Length - 1 : 0;
                            WriteLogLine("File was resumed at byte " + inputStream.Position);
                            if (outputStream.Length > 0) {
                                outputStream.Position = outputStream.Length - 1;
                            }
                        }
                        mustResume = false;

                        //set this to the total size of the source file
                        _TotalBytes = inputStream.Length;

                        // The rate clock restarts for each attempt, so speed and time remaining
                        // describe the current attempt only.
                        _StartTime = DateTime.Now;
                        var estimatedSeconds = 0;
                        long bytesPerSec = 0;
                        WriteLogLine("Beginning transfer of '" + Path.Combine(_Source, f) + "'");
                        // The loop ends once the destination is as long as the source, or earlier
                        // on a stop request. A zero-length source therefore copies nothing and
                        // raises no PercentChanged here.
                        while (outputStream.Length != inputStream.Length && !_IsStopped) {
                            if (_IsPaused) {
                                WriteLogLine("A pause command was detected. Spinning until the pause is resumed.");
                                while (_IsPaused) {
                                    Thread.Sleep(5);
                                }
                                WriteLogLine("Copy operation resumed.");
                            }
                            if (_IsStopped) {
                                //user stopped the copy. Bail entirely
                                break;
                            }
                            // Resizing the buffer to the bytes still needed keeps the destination
                            // from growing past the source length. For a 100000-byte file, the
                            // first chunk is 64001 bytes and the buffer then shrinks to 35999.
                            if (inputStream.Length - outputStream.Length < buffer.Length) {
                                buffer = new Byte[(inputStream.Length - outputStream.Length)];
                            }

                            // Only the bytes that Read returned are written and counted.
                            int read = inputStream.Read(buffer, 0, buffer.Length);
                            outputStream.Write(buffer, 0, read);

                            //Update the progress as required
                            _BytesSoFar = outputStream.Length;
                            _BytesSinceStart += read;
                            // Rounded percent of the current file, taken from the destination
                            // length. It is reported only when it rises, so each file raises at
                            // most about 101 PercentChanged events.
                            var percent = (int)Math.Round((double)outputStream.Length / (double)inputStream.Length * 100);
                            if (percent > previousPercent) {
                                previousPercent = percent;
                                _PercentComplete = percent;
                                if (percent != 100) {
                                    try {
                                        // Whole seconds elapsed since this attempt started,
                                        // truncated; during the first second this is 0.
                                        estimatedSeconds = (int)DateTime.Now.Subtract(_StartTime).TotalSeconds;

                                    } catch (Exception ex) {
                                        _LastErrorText += "Seconds subtract error: " + DateTime.Now.ToString() + " minus " + _StartTime + " " + ex.Message;
                                    }

                                    try {
                                        // Integer division. With 0 elapsed seconds it throws
                                        // DivideByZeroException, which is recorded in
                                        // LastErrorText and leaves bytesPerSec at its previous
                                        // value. Example: 10000000 bytes in 4 s gives 2500000 B/s,
                                        // stored below as 20000000 bits per second.
                                        bytesPerSec = _BytesSinceStart / estimatedSeconds;
                                    } catch (Exception ex) {
                                        _LastErrorText += Environment.NewLine + "Bytes PerSec error: " + _BytesSinceStart + " divided " + estimatedSeconds + " " + ex.Message;
                                    }

                                    try {
                                        _BitsPerSecondNum = (int)Math.Round(bytesPerSec * 8D);
                                    } catch (Exception ex) {
                                        _LastErrorText += Environment.NewLine + "_BitsPerSecondNum error: " + bytesPerSec + " rounded * 8 " + ex.Message;
                                    }
                                    long bytesRemaining = 0;
                                    try {
                                        bytesRemaining = (inputStream.Length - outputStream.Length);
                                    } catch (Exception ex) {
                                    }
                                    long secsRemaining = 0;
                                    try {
                                        // Continuing the example, 30000000 bytes remaining at
                                        // 2500000 B/s gives 12 seconds.
                                        secsRemaining = (int)Math.Round((double)bytesRemaining / (double)bytesPerSec);
                                    } catch (Exception ex) {
                                        _LastErrorText += Environment.NewLine + "secsRemaining error: " + bytesRemaining + " div " + bytesPerSec + " " + ex.Message;

                                    }
                                    TimeSpan timeSpan = new TimeSpan(0, 0, (Int32)secsRemaining);
                                    _EstimatedTimeRemaining = timeSpan;
                                } else {
                                    _EstimatedTimeRemaining = new TimeSpan(0);
                                    _BitsPerSecondNum = 0;
                                }

                                // With several files the total counts only finished files. With 4
                                // files, any progress below 100 percent on file 3 gives (3-1)/4,
                                // which is 50, and only 100 percent on the last file gives 100. A
                                // single file uses its own percent.
                                try {
                                    if (Files.Count != 1) {
                                        if (percent < 100) {
                                            _TotalPercentComplete = (int)Math.Round((double)((fileCounter - 1) / (double)Files.Count) * 100);
                                        } else {
                                            if (percent == 100 && fileCounter == Files.Count) {
                                                _TotalPercentComplete = 100;
                                            }
                                        }
                                    } else {
                                        _TotalPercentComplete = percent;
                                    }
                                } catch (Exception ex) {
                                    _TotalPercentComplete = 0;
                                    _LastErrorText += Environment.NewLine + "_TotalPercentComplete error: " + ex.Message;
                                    WriteLogLine("An error occurred calculating TotalPercentComplete: " + ex.Message);
                                }

                                // Handlers run inside this attempt's try block, so an exception
                                // thrown by any subscriber, including the progress-bar updater, is
                                // handled as a copy error and triggers a retry.
                                if (PercentChanged != null) {
                                    PercentChanged(this, percent, outputStream.Length, EstimatedTimeRemainingString, BitsPerSecond, _TotalPercentComplete);
                                }
                            }

                            #region bandwidth Checking
                            // Without a cap, a positive BandwidthDelay sleeps that many
                            // milliseconds after every chunk.
                            if (_MaxBitsPerSecond == -1) {
                                //ignore this
                                if (_BandwidthDelay > 0) {
                                    Thread.Sleep(_BandwidthDelay); //we don't want to check for the BPS, just delay
                                }
                            } else {
                                // With a cap, the counter runs the check on every fifth chunk. The
                                // delay grows by 5 ms when the last measured rate is above
                                // MaxBitsPerSecond, and it shrinks by 5 ms, not below 0, when the
                                // rate is under 95 percent of the cap. A cap of 1000000 leaves the
                                // delay unchanged between 950000 and 1000000, and the sleep
                                // happens only on the checking chunks.
                                if (attempt > 3) {
                                    attempt = 0;
                                    if (_BitsPerSecondNum > _MaxBitsPerSecond) {
                                        _BandwidthDelay += 5;
                                    } else {
                                        if (_BitsPerSecondNum < (_MaxBitsPerSecond - (_MaxBitsPerSecond * .05))) {
                                            _BandwidthDelay -= 5;
                                            if (_BandwidthDelay < 0) {
                                                _BandwidthDelay = 0;
                                            }
                                        }
                                    }
                                    if (_BandwidthDelay > 0) {
                                        Thread.Sleep(_BandwidthDelay);
                                    }
                                }
                                attempt++;
                            }
                            #endregion
                        }

                        WriteLogLine("Ending transfer of '" + Path.Combine(_Source, f) + "'");
                        // A normal or stopped transfer leaves the retry loop here. On a stop the
                        // outer loop then ends before it opens the next file.
                        break;
                    } catch (Exception ex) {
                        // Any failure while opening or copying lands here. Each stream is closed
                        // in its own guarded block, so a null stream does not keep the other one
                        // from closing.
                        try {
                            outputStream.Close();
                            outputStream.Dispose();
                        } catch {
                        }
                        try {
                            inputStream.Close();
                            inputStream.Dispose();
                        } catch {
                        }
                        _LastErrorText = ex.Message;
                        // Interrupted marks the state between attempts, and PauseCopy and StopCopy
                        // accept it as a running copy.
                        SetCopyStatus(CopyStatusType.Interrupted);
                        // RetryAttempts counts the extra tries after the first. With the default
                        // of 5, a file gets up to 6 attempts, and each failure raises AttemptRetry
                        // with its number and the tries left.
                        if (retryAttempts < _NumRetries) {
                            retryAttempts += 1;
                            WriteLogLine("Error: An error occurred during the copy process. Waiting for " + _WaitSeconds + " seconds before trying again. Attempt #" + retryAttempts);
                            if (AttemptRetry != null) {
                                AttemptRetry(this, retryAttempts, _NumRetries - retryAttempts, ex.Message);
                            }
                            Int32 count = 0;
                            // Waits in 1-second steps, so a stop request ends the wait within
                            // about a second; a wait of 0 skips the loop entirely.
                            while (count != _WaitSeconds) {
                                Thread.Sleep(1000); //wait some seconds to try to resume
                                count += 1;
                                if (_IsStopped) {
                                    //user stopped the copy. Bail entirely
                                    break;
                                }
                            }
                            // Leaving the retry loop here keeps the Interrupted status. The outer
                            // loop then sees the stop flag, and the final block reports the stop.
                            if (_IsStopped) {
                                //user stopped the copy. Bail entirely
                                break;
                            }
                            // An attempt that failed before opening the destination starts afresh,
                            // with the overwrite check.
                            mustResume = outputStream != null;
                            continue;
                        }
                        WriteLogLine("Error: Unable to copy file after retries. Exiting with failure status.");
                        // After the retries are used up, the status becomes Failed and the loop
                        // moves on to the next file. The final block sets Failed again, whatever
                        // the later files did, and reports no completion.
                        SetCopyStatus(CopyStatusType.Failed);
                        anyFailed = true;
                        break;
                    }
                }
                #endregion
                // Releases this file's streams before the next file is opened. Calling Close on a
                // null stream throws NullReferenceException, which the empty catch absorbs.
                try {
                    outputStream.Close();
                    outputStream.Dispose();
                    outputStream = null;
                } catch {
                }
                try {
                    inputStream.Close();
                    inputStream.Dispose();
                    inputStream = null;
                } catch {
                }

            }
            // Repeats the release for any stream that the per-file cleanup left referenced.
            try {
                outputStream.Close();
                outputStream.Dispose();
                outputStream = null;
            } catch {
            }
            try {
                inputStream.Close();
                inputStream.Dispose();
                inputStream = null;
            } catch {
            }
            // This check runs before the stop check, so a run with a failed file reports Failed
            // even if it was also stopped, and CopyComplete is not raised.
            if (anyFailed) {
                SetCopyStatus(CopyStatusType.Failed);
            }
            // Files skipped because they already exist still lead to Complete here.
            if (_CopyStatus != CopyStatusType.Failed) {
                if (_IsStopped) {
                    WriteLogLine("Copy was stopped because the stop command was issued.");
                    // Clearing the stop flag lets the same instance be started again.
                    _IsStopped = false; //reset the flag
                    SetCopyStatus(CopyStatusType.Interrupted);
                }
                else {
                    WriteLogLine("Copy Completed Successfully.");
                    SetCopyStatus(CopyStatusType.Complete);
                    // When the last file never reported 100 percent, for example a zero-length
                    // file or a skipped existing one, a final 100 percent PercentChanged is raised
                    // so that bound progress bars finish. It passes _TotalBytes as the byte count.
                    if (100 > previousPercent) {
                        _EstimatedTimeRemaining = new TimeSpan(0);
                        _BitsPerSecondNum = 0;
                        _PercentComplete = 100;
                        _TotalPercentComplete = 100;
                        if (PercentChanged != null) {
                            PercentChanged(this, _PercentComplete, _TotalBytes, EstimatedTimeRemainingString, BitsPerSecond, _TotalPercentComplete);
                        }
                    }
                }
            }
            // Set on every path that reaches the end, after the final status events have run, so
            // IsStopped turns true only once all those handlers have returned.
            _HasStopped = true;

        }
        #endregion

        /// <summary>
        /// Looks up a public instance property by name and returns null when the object has none,
        /// in which case the SetValue call in the handler throws.
        /// </summary>
        private System.Reflection.PropertyInfo GetProperty(object myObject, string propertyName) {
            System.Reflection.PropertyInfo prop = myObject.GetType().GetProperty(propertyName);
            return prop;
        }

        /// <summary>
        /// Built-in PercentChanged subscriber that pushes the file and total percents into the
        /// optional progress-bar objects through reflection. It runs on whichever thread performs
        /// the copy.
        /// </summary>
        private void MyFileCopy_PercentChanged(MyFileCopy Sender, int Percent, long BytesSoFar, string TimeRemaining, string BitsPerSecond, int TotalPercent) {
            if (_ProgressBarObjectFile != null) {
                GetProperty(_ProgressBarObjectFile, "Value").SetValue(_ProgressBarObjectFile, Percent, null);
            }
            if (_ProgressBarObjectTotal != null) {
                GetProperty(_ProgressBarObjectTotal, "Value").SetValue(_ProgressBarObjectTotal, TotalPercent, null);
            }
        }
    }
}
