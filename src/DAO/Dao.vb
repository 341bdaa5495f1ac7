Imports QuataFen
Imports System.Reflection
Imports System.Runtime.InteropServices

Namespace Global.DAO
    ' <summary>
    ' The Database Class from the Dao.dll
    ' </summary>
    <ComImportAttribute()>
    <GuidAttribute("00000071-0000-0010-8000-00AA006D2EA4")>
    <TypeIdentifier()>
    <DefaultMemberAttribute("TableDefs")>
    Public Interface Database
        Inherits _DAO

#Region " This is the interface representation of the class dao.Database"

        ' <summary>
        ' The TableDefs Property of the dao.Database Interface.
        ' Property Type: dao.TableDefs
        ' </summary>
        <DispId(0)>
        ReadOnly Property TableDefs As <MarshalAs(UnmanagedType.Interface)> TableDefs

        ' <summary>
        ' The close method of the dao.Database Interface.
        ' </summary>
        <DispId(1610809358)>
        Sub Close()

#End Region
    End Interface

    ' <summary>
    ' The Databases Class from the Dao.dll
    ' </summary>
    <ComImportAttribute()>
    <GuidAttribute("00000073-0000-0010-8000-00AA006D2EA4")>
    <TypeIdentifier()>
    Public Interface Databases
        Inherits _Collection

        ' <summary>
        ' The Default indexed Item property of the dao.Databases Interface.
        ' Property Type: dao.Database
        ' Getter Only!
        ' </summary>
        <DispId(0)>
        ReadOnly Default Property Item(<[In]> <MarshalAs(UnmanagedType.Struct)> ByVal Index As Object) As <MarshalAs(UnmanagedType.Interface)> Database
    End Interface

    ' <summary>
    ' The TableDefs Class from the Dao.dll
    ' </summary>
    <ComImportAttribute()>
    <GuidAttribute("0000004B-0000-0010-8000-00AA006D2EA4")>
    <TypeIdentifier()>
    Public Interface TableDefs
        Inherits _DynaCollection

#Region " This is the interface representation of the class dao.TableDefs"

        ' <summary>
        ' The Default indexed Item property of the dao.TableDefs Interface.
        ' Property Type: dao.TableDef
        ' Getter Only!
        ' </summary>
        <DispId(0)>
        ReadOnly Default Property Item(<[In]> <MarshalAs(UnmanagedType.Struct)> ByVal Index As Object) As <MarshalAs(UnmanagedType.Interface)> TableDef

#End Region
    End Interface

    ' <summary>
    ' The Workspace Class from the Dao.dll
    ' </summary>
    <ComImportAttribute()>
    <GuidAttribute("00000039-0000-0010-8000-00AA006D2EA4")>
    <TypeIdentifier()>
    <DefaultMemberAttribute("Databases")>
    Public Interface Workspace
        Inherits _DAO

#Region " This is the interface representation of the class dao.Workspace"

        ' <summary>
        ' The Databases Property of the dao.Workspace Interface.
        ' Property Type: Databases
        ' </summary>
        <DispId(0)>
        ReadOnly Property Databases As <MarshalAs(UnmanagedType.Interface)> Databases

#End Region
    End Interface

    ' <summary>
    ' The Workspaces Class from the Dao.dll
    ' </summary>
    <ComImportAttribute()>
    <GuidAttribute("0000003B-0000-0010-8000-00AA006D2EA4")>
    <TypeIdentifier()>
    Public Interface Workspaces
        Inherits _DynaCollection

#Region " This is the interface representation of the class dao.Workspaces"

        ' <summary>
        ' The Default indexed Item property of the dao.Workspaces Interface.
        ' Property Type: dao.Workspace
        ' Getter Only!
        ' </summary>
        <DispId(0)>
        ReadOnly Default Property Item(<[In]> <MarshalAs(UnmanagedType.Struct)> ByVal Index As Object) As <MarshalAs(UnmanagedType.Interface)> Workspace

#End Region
    End Interface

    ' <summary>
    ' The DBEngine Class from the Dao.dll
    ' </summary>
    <ComImportAttribute()>
    <GuidAttribute("00000021-0000-0010-8000-00AA006D2EA4")>
    <TypeIdentifier()>
    <DefaultMemberAttribute("Workspaces")>
    Public Interface _DBEngine
        Inherits _DAO

#Region " This is the interface representation of the class dao.DBEngine"

        ' <summary>
        ' The Property Workspaces of the Dao.DBEngine Interface
        ' Property Type: Workspaces
        ' </summary>
        <DispId(0)>
        ReadOnly Property Workspaces As <MarshalAs(UnmanagedType.Interface)> Workspaces

        ' <summary>
        ' The CompactDatabase method of dao.DBEngine Interface
        ' </summary>
        <DispId(1610809354)>
        Sub CompactDatabase(<[In]> <MarshalAs(UnmanagedType.BStr)> ByVal SrcName As String, <[In]> <MarshalAs(UnmanagedType.BStr)> ByVal DstName As String, <[In]> <[Optional]> <MarshalAs(UnmanagedType.Struct)> ByVal DstLocale As Object, <[In]> <[Optional]> <MarshalAs(UnmanagedType.Struct)> ByVal Options As Object, <[In]> <[Optional]> <MarshalAs(UnmanagedType.Struct)> ByVal SrcLocale As Object)

        ' <summary>
        ' The CreateDatabase method of dao.DBEngine Interface
        ' Output Type: dao.Database
        ' </summary>
        <DispId(1610809359)>
        Function CreateDatabase(<[In]> <MarshalAs(UnmanagedType.BStr)> ByVal Name As String, <[In]> <MarshalAs(UnmanagedType.BStr)> ByVal Locale As String, <[In]> <[Optional]> <MarshalAs(UnmanagedType.Struct)> ByVal [Option] As Object) As <MarshalAs(UnmanagedType.Interface)> Database

#End Region
    End Interface
End Namespace
