namespace PartNester4
{
    /// <summary>
    /// Values of lstShape.Side: the side of the sheet a shape is machined from. 1 (Outside) is
    /// the side every importer sets; 2 (Inside) is the flipped side.
    /// </summary>
    public static class clsShape
    {
        public static class MachineSide
        {
            public const int Outside = 1;
            public const int Inside = 2;
        }
    }
}
