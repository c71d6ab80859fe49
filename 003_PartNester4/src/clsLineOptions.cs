/*
 * Bundles the values a run is started with as plain properties, with no checks on what is stored.
 */
using System;
using System.Diagnostics;

namespace PartNester4
{
    public class clsLineOptions
    {

        /// <summary>
        /// Hides the backing fields from the debugger's variable views, so only the properties are
        /// shown.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private String _FileName;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Boolean _Silent;
        
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private String _SaveTo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private String _partsList;

        
        /// <summary>
        /// Starts every string as empty rather than null and Silent as false, so callers can read
        /// any property before it is assigned.
        /// </summary>
        public clsLineOptions()
        {
            FileName = "";
            Silent = false;
            SaveTo = "";
            partsList = "";
        }

        public String FileName
        {
            get
            {
                return _FileName;
            }
            set
            {
                _FileName = value;
            }
        }

        public Boolean Silent
        {
            get
            {
                return _Silent;
            }
            set
            {
                _Silent = value;
            }
        }

                public String SaveTo
        {
            get
            {
                return _SaveTo;
            }
            set
            {
                _SaveTo = value;
            }
        }

        public String partsList
        {
            get
            {
                return _partsList;
            }
            set
            {
                _partsList = value;
            }
        }

    }
}
