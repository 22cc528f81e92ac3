Namespace XMLConverter
Public Enum DatabaseType
    Oracle = 0
    MSSQL = 1
    MySQL = 2
End Enum

''' <summary>
''' Each value here equals the matching DatabaseType value plus 5.
''' </summary>
Public Enum Frm_Type
    frmOracle_Type = 5
    frmMSSQL_Type = 6
    frmMySQL_Type = 7
End Enum

Public Enum TFILETYPE
    xlsFile = 2
End Enum
End Namespace
