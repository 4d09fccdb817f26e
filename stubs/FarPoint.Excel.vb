' Replacement of the commercial grid control's FarPoint.Excel namespace: the flags that
' FpSpread.SaveExcel takes.
Namespace FarPoint.Excel

    <Flags>
    Public Enum ExcelSaveFlags
        NoFlagsSet = 0
    End Enum
End Namespace
