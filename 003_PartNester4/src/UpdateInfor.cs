/*
 * Plain data holders for the software update feature. UpdateInfo carries a version string, a
 * download address and a list of note lines. UpdateResult reports the outcome of a check: whether
 * an update is available, the current and latest versions, the address, the notes and an error
 * text. Neither class validates or compares anything, because every property reads and writes its
 * backing field directly. The constructors fill in nothing, so strings and lists start null and
 * the flag starts false.
 */
using System.Collections.Generic;
using System.Diagnostics;

namespace PartNester4
{
    // Holds version, download URL and list of feature bullets
    public class UpdateInfo
    {
        /// <summary>
        /// The attribute hides the backing fields from debugger variable windows, so only the
        /// matching properties appear there.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _version;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _downloadUrl;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private List<string> _notes;

        public string version
        {
            get
            {
                return _version;
            }

            set
            {
                _version = value;
            }
        }

        public string downloadUrl
        {
            get
            {
                return _downloadUrl;
            }

            set
            {
                _downloadUrl = value;
            }
        }

        /// <summary>
        /// The setter stores the list reference itself, so later changes to the caller's list show
        /// through this property.
        /// </summary>
        public List<string> notes
        {
            get
            {
                return _notes;
            }

            set
            {
                _notes = value;
            }
        }

        /// <summary>
        /// Leaves all fields at their defaults; callers must assign notes before iterating it.
        /// </summary>
        public UpdateInfo() : base()
        {
        }
    }

    // Result of an update check
    public class UpdateResult
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool _UpdateAvailable;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _CurrentVersion;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _LatestVersion;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _DownloadUrl;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private List<string> _Notes;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _ErrorMessage;

        /// <summary>
        /// False by default, so a result whose flag is never assigned reports no update available.
        /// </summary>
        public bool UpdateAvailable
        {
            get
            {
                return _UpdateAvailable;
            }

            set
            {
                _UpdateAvailable = value;
            }
        }

        public string CurrentVersion
        {
            get
            {
                return _CurrentVersion;
            }

            set
            {
                _CurrentVersion = value;
            }
        }

        public string LatestVersion
        {
            get
            {
                return _LatestVersion;
            }

            set
            {
                _LatestVersion = value;
            }
        }

        public string DownloadUrl
        {
            get
            {
                return _DownloadUrl;
            }

            set
            {
                _DownloadUrl = value;
            }
        }

        /// <summary>
        /// Like notes in UpdateInfo, this holds the assigned list reference and is null until set.
        /// </summary>
        public List<string> Notes
        {
            get
            {
                return _Notes;
            }

            set
            {
                _Notes = value;
            }
        }

        public string ErrorMessage
        {
            get
            {
                return _ErrorMessage;
            }

            set
            {
                _ErrorMessage = value;
            }
        }

        public UpdateResult() : base()
        {
        }
    }
}
