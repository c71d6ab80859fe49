/*
 * Holds the tool and cutting settings for one drawing layer and turns them into, and back from,
 * one text line of 21 fields separated by '|'. FromCSV reads the fields by position and CSV writes
 * them in the same order, so the two must change together. ToolPath has no field in that line, so
 * a round trip leaves it out. Numbers are parsed and printed in the current culture's format. All
 * other members are plain get and set access to the backing fields.
 */
using System;
namespace PartNester4
{
    public class clsLayerTemp
    {
        
        /// <summary>
        /// CSV writes these numeric values and FromCSV casts them back, so renumbering them changes
        /// what saved lines mean.
        /// </summary>
        public enum Direction : int
        {
            Conventional = 1,
            Climb = 2
        }
        /// <summary>
        /// These numbers are what the fifth field of the line holds. Outside is 0, so a new
        /// instance starts as outside.
        /// </summary>
        public enum ToolOffsets : int
        {
            inside = 1,
            outside = 0,
            online = 2,
            drill = 3,
            drillbank = 4
        }
        private String _ToolName;
        private Double _ToolDiameter;
        private Double _DepthPerPass;
        private Double _StepOver;
        private Double _ToolNumber;
        private Double _RPM;
        private Double _FeedRate;
        private Double _Plungerate;
        private Double _AddToDepth;
        private ToolOffsets _ToolOffset;
        private Direction _CutDirection;
        private String _PostProcessor;
        private String _LayerName;
        private Int32 _Pocket;
        private String _ToolPath;
        /// <summary>
        /// Stored as a whole number, although the OinonSkin property exposes it as a Double whose
        /// setter rounds.
        /// </summary>
        private Int32 _OinonSkin;
        private Double _RampDistance;
        private Int32 _CutLayer;
        private Double _VBit;
        private Double _LeadIn;
        private String _CutOrder;
        private Double _Allowance;

        /// <summary>
        /// Only CutOrder and Allowance get explicit starting values. The strings stay null, which
        /// CSV writes as empty fields, and the numbers stay 0.
        /// </summary>
        public clsLayerTemp()
        {
            _CutOrder = "0";
            _Allowance = 0;
        }

        /// <summary>
        /// Fills the fields from a line in the layout that CSV writes. Index 0 is the layer name, 6
        /// the post processor, 13 the tool name and 19 the cut order, all kept as text, and the
        /// rest are numbers. If the line is short or a field fails to convert, parsing stops at
        /// that field without an error. Fields read so far keep their new values and the rest keep
        /// their earlier ones.
        /// </summary>
        public void FromCSV(String csvLine)
        {
           try
            {
                // Text fields are taken exactly as split, so a '|' inside a layer, post processor
                // or tool name shifts every later field by one.
                var line = csvLine.Split('|');


                _LayerName = line[0];
                _ToolDiameter =Convert.ToDouble( line[1]);
                _DepthPerPass =Convert.ToDouble( line[2]);
                _StepOver =Convert.ToDouble( line[3]);
                // Casting an integer to an enum accepts any value, so a number with no named
                // member is stored unchanged.
                _ToolOffset = (ToolOffsets) Convert.ToInt32(line[4]);
                _CutDirection = (Direction)Convert.ToInt32(line[5]);
                _PostProcessor = line[6];
                _Pocket =Convert.ToInt32( line[7]);
                _ToolNumber =Convert.ToDouble( line[8]);
                _RPM =Convert.ToDouble( line[9]);
                _FeedRate =Convert.ToDouble( line[10]);
                _Plungerate =Convert.ToDouble( line[11]);
                _AddToDepth =Convert.ToDouble( line[12]);
                _ToolName = line[13];
                _OinonSkin =Convert.ToInt32( line[14]);
                _RampDistance =Convert.ToDouble( line[15]);
                _VBit =Convert.ToDouble( line[16]);
                _CutLayer =Convert.ToInt32( line[17]);
                _LeadIn =Convert.ToDouble( line[18]);
                _CutOrder = line[19];
                _Allowance =Convert.ToDouble( line[20]);
            }
            
            catch (Exception ex) { };
            return;

        }

    
        /// <summary>
        /// Builds the line that FromCSV expects, writing the enums as their integer values. For
        /// example, ToolOffset inside and CutDirection Climb appear as 1 and 2 in the fifth and
        /// sixth fields.
        /// </summary>
        public String CSV()
        {
            String fl = _LayerName + '|' + _ToolDiameter.ToString() + "|" +
                _DepthPerPass.ToString() + '|' +
                _StepOver.ToString() + '|' +
                ((int)_ToolOffset).ToString() + '|' +
               ((int)_CutDirection).ToString() + '|' +
               _PostProcessor + '|' +
               _Pocket.ToString() + '|' +
               _ToolNumber.ToString() + '|' +
               _RPM.ToString() + '|' +
               _FeedRate.ToString() + '|' +
               _Plungerate.ToString() + '|' +
               _AddToDepth.ToString() + '|' +
               _ToolName + '|' +

              _OinonSkin.ToString() + '|' +
              _RampDistance.ToString() + '|' +
              _VBit.ToString() + '|' +
              _CutLayer.ToString() + '|' +
              _LeadIn.ToString() + '|' +
              _CutOrder + '|' +
              _Allowance.ToString();

           
            return fl;
        }
        public Double Allowance
        {
            get
            {
                return _Allowance;
            }
            set
            {
                _Allowance = value;
            }
        }
        
        public String CutOrder
        {
            get
            {
                return _CutOrder;
            }
            set
            {
                _CutOrder = value;
            }
        }
               
        
        public Int32 CutLayer
        {
            get
            {
                return _CutLayer;
            }
            set { _CutLayer=value; }
        }

        /// <summary>
        /// FromCSV never sets this value and CSV never writes it.
        /// </summary>
        public String ToolPath {
            get
            {
                return _ToolPath;
            }
            set
            {
                _ToolPath = value;
            }
        }
        public Int32 Pocket
        {
            get { return _Pocket; }
            set { _Pocket = value; }
        }

        public String LayerName
        {
            get { return _LayerName; }
            set
            {
                _LayerName = value;
            }
        }

        public String PostProcessor
        {
            get { return _PostProcessor; }
            set
            {
                _PostProcessor = value;
            }
        }

        public Direction CutDirection
        {
            get { return _CutDirection; }
            set
            {
                _CutDirection = value;
            }
        }
        public ToolOffsets ToolOffset
        {
            get { return _ToolOffset; }
            set
            {
                _ToolOffset = value;
               
            }
        }
        public Double AddToDepth
        {
            get { return _AddToDepth; }
            set
            {
                _AddToDepth = value;
               
            }
        }
        public Double Plungerate
        {
            get { return _Plungerate; }
            set
            {
                _Plungerate = value;
               
            }
        }
        public Double FeedRate
        {
            get { return _FeedRate; }
            set
            {
                _FeedRate = value;
                

            }
        }
        public Double RPM
        {
            get { return _RPM; }
            set
            {
                _RPM = value;
               
            }
        }
        public Double ToolNumber
        {
            get { return _ToolNumber; }
            set
            {
                _ToolNumber = value;
               
            }
        }
        public Double StepOver
        {
            get { return _StepOver; }
            set
            {
                _StepOver = value;
                

            }
        }
        public Double DepthPerPass
        {
            get { return _DepthPerPass; }
            set
            {
                _DepthPerPass = value;
                

            }
        }
        public Double ToolDiameter
        {
            get { return _ToolDiameter; }
            set
            {
                _ToolDiameter = value;
                

            }
        }
         
       public String ToolName { 
            get { return _ToolName; } 
            set
            {
                _ToolName = value;
            }
        }
        public Double OinonSkin
        {
            get { return _OinonSkin; }
            set
            {
                // Math.Round rounds halves to even by default, so 2.5 is stored as 2, 3.5 as 4 and
                // 2.6 as 3.
                _OinonSkin = (int)Math.Round(value);
               
            }
        }
        public Double RampDistance
        {
            get { return _RampDistance; }
            set
            {
                _RampDistance = value;
                

            }
        }
        public Double VBit
        {
            get
            {
                return _VBit;
            }
            set { _VBit=value; }
        }
        
        public Double LeadIn
        {
            get
            {
                return _LeadIn;
            }
            set{_LeadIn=value;}
        }
        }
}
