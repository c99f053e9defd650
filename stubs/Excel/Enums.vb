' Stand-in for Excel's interop enums and Office's MsoTriState: only the values the add-in names.
Namespace Global.Microsoft.Office.Interop.Excel
    Public Enum XlDirection
        xlDown = -4121
        xlToLeft = -4159
        xlToRight = -4161
        xlUp = -4162
    End Enum
    Public Enum XlAutoFillType
        xlFillDefault = 0
    End Enum
    Public Enum XlYesNoGuess
        xlGuess = 0
        xlYes = 1
        xlNo = 2
    End Enum
    Public Enum XlMousePointer
        xlDefault = -4143
        xlWait = 2
    End Enum
    Public Enum XlCalculation
        xlCalculationAutomatic = -4105
        xlCalculationManual = -4135
    End Enum
    Public Enum XlCalculationState
        xlDone = 0
    End Enum
    Public Enum XlEnableSelection
        xlNoRestrictions = 0
        xlUnlockedCells = 1
    End Enum
    Public Enum XlDVType
        xlValidateList = 3
    End Enum
    Public Enum XlDVAlertStyle
        xlValidAlertStop = 1
    End Enum
    Public Enum XlSheetVisibility
        xlSheetVisible = -1
        xlSheetHidden = 0
    End Enum
    Public Enum XlDeleteShiftDirection
        xlShiftUp = -4162
    End Enum
    Public Enum XlPasteType
        xlPasteValues = -4163
    End Enum
    Public Enum XlPasteSpecialOperation
        xlPasteSpecialOperationNone = -4142
    End Enum
    Public Enum XlLineStyle
        xlContinuous = 1
    End Enum
    Public Enum XlBorderWeight
        xlThin = 2
    End Enum
    Public Enum XlBordersIndex
        xlInsideVertical = 11
    End Enum
    Public Enum XlAutoFilterOperator
        xlAnd = 1
    End Enum
    Public Enum XlSparkType
        xlSparkLine = 1
    End Enum
    Public Enum XlAxisGroup
        xlPrimary = 1
    End Enum
    Public Enum XlAxisType
        xlValue = 2
    End Enum
    Public Enum XlChartType
        xlLine = 4
    End Enum
    Public Enum XlHAlign
        xlHAlignCenter = -4108
    End Enum
    Public Enum XlConditionValueTypes
        xlConditionValueNumber = 0
        xlConditionValueAutomaticMax = 7
        xlConditionValueAutomaticMin = 6
    End Enum
    Public Enum XlDataBarFillType
        xlDataBarFillSolid = 0
    End Enum
End Namespace

Namespace Global.Microsoft.Office.Core
    Public Enum MsoTriState
        msoFalse = 0
        msoTrue = -1
    End Enum
End Namespace
