' Stand-in for Microsoft Word's interop assembly (enumerations): Word is a host program that is
' not to be had here. Only the members that EstOfficeRelScrWord10 uses.
Option Strict On

Namespace Microsoft.Office.Interop.Word

    Public Enum WdCollapseDirection
        wdCollapseEnd = 0
        wdCollapseStart = 1
    End Enum

    Public Enum WdBreakType
        wdPageBreak = 7
    End Enum

    Public Enum WdSaveFormat
        wdFormatDocument = 0
    End Enum

    Public Enum WdParagraphAlignment
        wdAlignParagraphLeft = 0
        wdAlignParagraphCenter = 1
        wdAlignParagraphRight = 2
        wdAlignParagraphJustify = 3
    End Enum

    Public Enum WdCellVerticalAlignment
        wdCellAlignVerticalTop = 0
        wdCellAlignVerticalCenter = 1
        wdCellAlignVerticalBottom = 3
    End Enum

    Public Enum WdBorderType
        wdBorderTop = -1
        wdBorderLeft = -2
        wdBorderBottom = -3
        wdBorderRight = -4
        wdBorderHorizontal = -5
        wdBorderVertical = -6
    End Enum

    Public Enum WdLineStyle
        wdLineStyleNone = 0
        wdLineStyleSingle = 1
    End Enum

    Public Enum WdLineWidth
        wdLineWidth025pt = 2
    End Enum

    Public Enum WdRowAlignment
        wdAlignRowLeft = 0
        wdAlignRowCenter = 1
        wdAlignRowRight = 2
    End Enum

    Public Enum WdColor
        wdColorAutomatic = -16777216
        wdColorBlack = 0
        wdColorRed = 255
        wdColorGreen = 32768
        wdColorBlue = 16711680
        wdColorYellow = 65535
    End Enum

    Public Enum WdDefaultTableBehavior
        wdWord8TableBehavior = 0
        wdWord9TableBehavior = 1
    End Enum

    Public Enum WdAutoFitBehavior
        wdAutoFitFixed = 0
        wdAutoFitContent = 1
    End Enum

    Public Enum WdHeaderFooterIndex
        wdHeaderFooterPrimary = 1
    End Enum

    Public Enum WdPageNumberAlignment
        wdAlignPageNumberRight = 2
    End Enum

    Public Enum WdViewType
        wdNormalView = 1
        wdPrintView = 3
    End Enum

    Public Enum WdStyleType
        wdStyleTypeParagraph = 1
        wdStyleTypeTable = 3
    End Enum

    ''' <summary>
    ''' Word also has wdStyleHeading2 to wdStyleHeading8, numbered -3 to -9. They are not named
    ''' here, but those values cast to this type still pass through.
    ''' </summary>
    Public Enum WdBuiltinStyle
        wdStyleNormal = -1
        wdStyleHeading1 = -2
        wdStyleHeading9 = -10
    End Enum

End Namespace
