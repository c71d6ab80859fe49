// Stands in for the Anderson WorkListSystem library of an outside machine controller, which
// can't be had here: the work-list record (one panel to cut) that 003's clsScriptCNC.cs fills
// and writes with BinaryFormatter to <dir>\mine.ws.
using System;
using System.Collections.Generic;

namespace Anderson.WorkListSystem.Manager
{
    [Serializable]
    public class DataBase
    {
        public double PanelLength;
        public double PanelWidth;
        public double PanelThickness;
        public string PathFolderName;
        public string PathNCFile;
        public string PathLabelFile;
        public List<string> PathLabelPrintFile;
        public int LabelStatus;
        public int LabelPushStatus;
        public int OnloadStatus;
        public int CuttingStatus;
        public int OffLoadStatus;
        public string MType;
        public string BasePanelColor;
        public int StackNumber;
    }
}
