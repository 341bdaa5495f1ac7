Imports QuataFen
Imports System.Runtime.InteropServices
Namespace Global.DAO
    ' <summary>
    ' The DatabaseTypeEnum Enumeration of the Dao.dll
    ' </summary>
    <TypeIdentifier("00025e01-0000-0000-c000-000000000046", "DAO.DatabaseTypeEnum")>
    Public Enum DatabaseTypeEnum As Integer

        ' <summary>
        ' Selects Version10Database for the Option of the CreateDatabase methods.
        ' </summary>
        dbVersion10 = 1

        ' <summary>
        ' Create database encrypted.
        ' </summary>
        dbEncrypt = 2

        ' <summary>
        ' Create database decrypted.
        ' </summary>
        dbDecrypt = 4
        ''' <summary>
        ''' The values are distinct bits, so a version combines with dbEncrypt or dbDecrypt by Or,
        ''' for example dbVersion40 Or dbEncrypt gives 66.
        ''' </summary>
        dbVersion11 = 8
        dbVersion20 = 16
        dbVersion30 = 32
        dbVersion40 = 64

    End Enum

End Namespace
