''' <summary>
''' Holds program-wide state shared across forms: the connection parts and sqlcon string that Form1
''' fills, key and login flags, a menu DataSet, the machine name, and an en-US culture with a
''' two-decimal number format.
''' </summary>
Module ModulClass

    Public TSVName, TDBName, TUID, TPW, LDAP, TIP, sqlcon, sycon, sOleDB, cmdsqlStr As String
    Public adoConn As Byte = 1
    Public Lang As String
    Public cExecute As connExecute
    Public sqlStr As String
    Public Ck_HasKey As String
    Public Ck_HasP As String = ""
    Public ds_MENU As New DataSet
    Public CMD As String = ""
    Public pathPhoto As String = ""

    Private TmpFormat As String
    Public formatpersonCode As String

    '****ตรวจสอบโปรแกรม Login****
    Public Ck_IxdenexDB As Boolean = False


    Public Com_name As String = System.Environment.MachineName


    '****จัดรูปแบบตัวเลข*****
    Public cien As New System.Globalization.CultureInfo("en-US")
    Public CkDigi As String = "#.00"


End Module
