Imports QuataFen
Imports System.Runtime.InteropServices

Namespace Global.ADOX

    ''' <summary>
    ''' The Columns Class from the ADOX.dll
    ''' </summary>
    <ComImport()>
    <Guid("0000061D-0000-0010-8000-00AA006D2EA4")>
    <TypeIdentifier()>
    Public Interface Columns
        Inherits _Collection

#Region " This is the interface representation of the class ADOX.Columns"

        '''<summary>
        ''' The default indexed property this[Object index] from the Columns Interface.
        '''<p/>Property Type: Column
        '''<p/>Getter Only!
        '''</summary>
        <DispId(0)>
        ReadOnly Default Property Item(<[In]> <MarshalAs(UnmanagedType.Struct)> ByVal Index As Object) As <MarshalAs(UnmanagedType.Interface)> Column

#End Region

    End Interface

    ' <summary>
    ' The Tables Interface of the ADOX.dll
    ' </summary>
    <ComImportAttribute()>
    <Guid("00000611-0000-0010-8000-00AA006D2EA4")>
    <TypeIdentifier>
    Public Interface Tables
        Inherits _Collection

#Region " This is the interface representation of the class Tables"

        ' <summary>
        ' The Default indexed Item property of the ADOX.Tables Interface.
        ' Property Type: Table
        ' Getter Only!
        ' </summary>
        <DispId(0)>
        ReadOnly Default Property Item(<[In]> <MarshalAs(UnmanagedType.Struct)> ByVal Index As Object) As <MarshalAs(UnmanagedType.Interface)> Table

#End Region

    End Interface
End Namespace
