Imports QuataFen
Imports System.Reflection
Imports System.Runtime.InteropServices

Namespace Global.ADODB
    '/// <summary>
    '/// The Connection15 Interface from the ADODB.dll
    '/// </summary>
    <ComImport()>
    <TypeIdentifier()>
    <Guid("00000515-0000-0010-8000-00AA006D2EA4")>
    <DefaultMember("ConnectionString")>
    Public Interface Connection15
        Inherits _ADO

#Region " These members were imported from the definition of Connection"

        '/// <summary>
        '/// The ConnectionString Property of the Connection15 Interface.
        '/// </summary>
        <DispId(0)>
        Property ConnectionString As <MarshalAs(UnmanagedType.BStr)> String

#End Region
    End Interface

    '/// <summary>
    '/// The Error Class from the ADODB.dll
    '/// </summary>
    <ComImport()>
    <TypeIdentifier()>
    <Guid("00000500-0000-0010-8000-00AA006D2EA4")>
    <DefaultMember("Description")>
    Public Interface [Error]

#Region " This is the interface representation of the class Error"

        ' /// <summary>
        ' /// The Description Property of the Error Interface.
        ' /// </summary>
        <DispId(0)>
        ReadOnly Property Description As <MarshalAs(UnmanagedType.BStr)> String

#End Region
    End Interface

    '/// <summary>
    '/// The _Connection Class from the ADODB.dll
    '/// </summary>
    <ComImport()>
    <TypeIdentifier()>
    <Guid("00000550-0000-0010-8000-00AA006D2EA4")>
    <DefaultMember("ConnectionString")>
    Public Interface _Connection
        Inherits Connection15

#Region " This is the interface representation of the class _Connection"

        '/// <summary>
        '/// The ConnectionString Property of the _Connection Interface.
        '/// </summary>
        <DispId(0)>
        Shadows Property ConnectionString As <MarshalAs(UnmanagedType.BStr)> String

        ''/// <summary> 
        ''/// The Open method of the _Connection Interface.
        ''/// </summary>
        <DispId(10)>
        Sub Open(<[In]> <MarshalAs(UnmanagedType.BStr)> Optional ByVal ConnectionString As String = "",
                 <[In]> <MarshalAs(UnmanagedType.BStr)> Optional ByVal UserID As String = "",
                 <[In]> <MarshalAs(UnmanagedType.BStr)> Optional ByVal Password As String = "",
                 <[In]> Optional ByVal Options As Integer = -1)

#End Region
    End Interface
End Namespace
