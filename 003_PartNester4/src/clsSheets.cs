/*
 * Describes sheet stock grouped by material, in a form that XmlSerializer can persist. clsSheets
 * maps a material key to a MaterialOfType, which holds layout settings and its list of clsSheet
 * sizes. XmlSerializer does not handle dictionaries, so the dictionary is marked to be ignored and
 * is exposed through SheetsXml as a list of SheetEntry key/value pairs.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.Json;
using System.Xml.Serialization;
using System.Diagnostics;

namespace PartNester4
{
   [Serializable]
   
    public class clsSheet
    {
        public double Quantity;
        public double SheetX;

        public double SheetY;
        public double SheetZ;
        public String MaterialName;
        public String GcodeFile;

        public int priority;
        public double Covrage;

        public clsSheet() { }
    }

    [Serializable]
    public class MaterialOfType
    {

        public double PartSpacing;
        public double EdgeTrm;
        public bool CanRotate;
        public List<clsSheet> cv;
        public int NestStyle ;  // 1 - NoByMaterial 2 - MixedAlways 3 - turn on when ded 4 - first by size
        public bool CollectSaw;

        public int orign; //1 top left 2 top right 3 bottom left 4 bottom right
        public double OffsetX;
        public double offsetY;
      
        public MaterialOfType()
        {
            // The float literals widen to double exactly, since 0.5 and 0.25 have exact binary
            // forms.
            PartSpacing = 0.5f;
            EdgeTrm= 0.25f;
            CanRotate = false;
            cv = new List<clsSheet>();
            NestStyle = 0;
            CollectSaw = false;
            orign = 1;
            OffsetX = 0;
            offsetY = 0;
        }
    }
    
   [Serializable]
    public class clsSheets
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Dictionary<string, MaterialOfType> _Sheets;

        /// <summary>
        /// A dictionary made here compares keys case-sensitively, while one rebuilt through the
        /// SheetsXml setter ignores case.
        /// </summary>
        public clsSheets() { this.Sheets = new Dictionary<string, MaterialOfType>(); }
      
        [XmlIgnore]
        public Dictionary<string, MaterialOfType> Sheets
        {
            get { return _Sheets; }
            set { _Sheets = value; }
        }
        
       
        /// Serializable entry to persist dictionary as array
        
        [XmlArray("Sheets"), XmlArrayItem("Sheet")]
        public List<SheetEntry> SheetsXml
        {
            // Builds a new list on each read, so changes to the returned list do not reach Sheets.
            get
            {
                if (Sheets == null) return new List<SheetEntry>();
                return Sheets.Select(kvp => new SheetEntry { Key = kvp.Key, Value = kvp.Value }).ToList();
            }
            set
            {
                // Replaces the whole dictionary with a case-insensitive one. Null entries are
                // skipped, and a later entry whose key matches an earlier one in any letter case
                // overwrites it, so Oak and OAK leave a single entry. A null Key makes the
                // dictionary indexer throw.
                Sheets = new Dictionary<string, MaterialOfType>(StringComparer.OrdinalIgnoreCase);
                if (value == null) return;
                foreach (var item in value)
                {
                    if (item == null) continue;
                    Sheets[item.Key] = item.Value;
                }
            }
        }
    }


    [Serializable]
    public class SheetEntry
    {
        
        
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string _Key;
        
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private MaterialOfType _Value;

   
        public string Key { get { return _Key; } set { _Key = value; } }
        public MaterialOfType Value { get { return _Value; } set { _Value = value; } }
    
   
    }
}
