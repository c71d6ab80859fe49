// Main part script. The CSV and ClosetPro XML imports call Main(PartName, Args) once for each part
// they add, with Part.PartIndex pointing at that part (its size already set) and Args[0] its name.
// It draws the part's outline: a closed rectangle of the part's size, cut through its thickness.
//****************************
// Layer of the part outline
string OutlineLayer = "Outline";
//****************************

void Main(string PartName, object[] Args)
{
    double x = Part.GetPart_X();
    double y = Part.GetPart_Y();
    double z = -Part.GetPart_Z();
    double[,] corner = { { 0, 0 }, { x, 0 }, { x, y }, { 0, y }, { 0, 0 } };
    for (int i = 0; i < 4; i++)
    {
        var segment = Part.NewXYZ();
        segment.X1 = corner[i, 0];
        segment.Y1 = corner[i, 1];
        segment.X2 = corner[i + 1, 0];
        segment.Y2 = corner[i + 1, 1];
        segment.Z1 = z;
        segment.Z2 = z;
        segment.LayerName = OutlineLayer;
        Part.addLineSegment(segment);
    }
    Part.MakePolyLine(OutlineLayer, true);
}
