Module ModGlobals
    ''' <summary>
    ''' Values of clsCabinet.constructionType, which is the index in clsConstructionOptions.Options.
    ''' With FullSide and Flush (options 1 and 2) the corner top and bottom run to the sides' depth;
    ''' with FullSideTrimmedTopAndBottom (option 3) their inner edges move by the back inset plus the
    ''' blind dado width, as BottomDXFCorner does for constructionType 2.
    ''' </summary>
    Public Enum constTypes
        FullSide = 0
        Flush = 1
        FullSideTrimmedTopAndBottom = 2
    End Enum
End Module
