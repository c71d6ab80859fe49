/*
 * Holds six values, namely a segment, a part script, a part name, a CNC script, a shape and an
 * argument array, in plain get/set properties over private fields. The properties do no checks, so
 * null is accepted and handed back unchanged.
 */
using System.Diagnostics;

namespace PartNester4
{
    public class PartScriptGlobals
    {
        /// <summary>
        /// Never hides each backing field from debugger variable windows, so every value appears
        /// once there, under its property.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private clsXYZ _XYZ;
        public clsXYZ XYZ
        {
            get
            {
                return _XYZ;
            }
            set
            {
                _XYZ = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private clsPartScript _Part;
        public clsPartScript Part
        {
            get
            {
                return _Part;
            }
            set
            {
                _Part = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _PartName;
        public string PartName
        {
            get
            {
                return _PartName;
            }
            set
            {
                _PartName = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private clsScriptCNC _NcFile;
        public clsScriptCNC NcFile
        {
            get
            {
                return _NcFile;
            }
            set
            {
                _NcFile = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private lstShape _Shape;
        public lstShape Shape
        {
            get
            {
                return _Shape;
            }
            set
            {
                _Shape = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private object[] _Args;
        /// <summary>
        /// The getter returns the stored array itself rather than a copy, so changing an element
        /// through it changes what every later reader of Args sees.
        /// </summary>
        public object[] Args
        {
            get
            {
                return _Args;
            }
            set
            {
                _Args = value;
            }
        }
    }
}
