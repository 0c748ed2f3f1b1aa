Imports System.Runtime.InteropServices


Namespace NetFwTypeLib


    ''' <summary>
    ''' Each interface is a local COM interop copy marked with ComImport and TypeIdentifier. Calls
    ''' go through IDispatch, so members are matched by their DispId numbers, not by the order they
    ''' are declared in.
    ''' </summary>
    <ComImportAttribute()> _
    <GuidAttribute("B5E64FFA-C2C5-444E-A301-FB5E00018050")> _
    <InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)> _
    <TypeIdentifierAttribute()> _
    Public Interface INetFwAuthorizedApplication


        ''' <summary>
        ''' These DispIds must match the dispatch ids of the COM type. The jump from 2 to 6 is fine
        ''' because IDispatch looks members up by id, not by position.
        ''' </summary>
        <DispIdAttribute(1)> _
        Property Name() As String

        <DispIdAttribute(2)> _
        Property ProcessImageFileName() As String

        <DispIdAttribute(6)> _
        Property Enabled() As Boolean


    End Interface

    ''' <summary>
    ''' Inheriting IEnumerable lets the collection be walked with For Each. Add is the only member
    ''' declared on it.
    ''' </summary>
    <ComImportAttribute()> _
    <GuidAttribute("644EFD52-CCF9-486C-97A2-39F352570B30")> _
    <InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)> _
    <TypeIdentifierAttribute()> _
    Public Interface INetFwAuthorizedApplications
        Inherits IEnumerable

        ''' <summary>
        ''' The app object goes in with In-only marshalling as a COM interface, and the collection
        ''' keeps the entry.
        ''' </summary>
        <DispIdAttribute(2)> _
        Sub Add(<[In]()> <MarshalAs(UnmanagedType.Interface)> ByVal app As INetFwAuthorizedApplication)

    End Interface

    <ComImportAttribute()> _
    <GuidAttribute("F7898AF5-CAC4-4632-A2EC-DA06E5111AF2")> _
    <InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)> _
    <TypeIdentifierAttribute()> _
    Public Interface INetFwMgr


        <DispIdAttribute(1)> _
        ReadOnly Property LocalPolicy() As INetFwPolicy

    End Interface


    <ComImportAttribute()> _
    <GuidAttribute("D46D2478-9AC9-4008-9DC7-5563CE5536CC")> _
    <InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)> _
    <TypeIdentifierAttribute()> _
    Public Interface INetFwPolicy


        ''' <summary>
        ''' The profile type is passed in as the enum's integer value, and the result comes back
        ''' marshalled as a COM interface.
        ''' </summary>
        <DispIdAttribute(2)> _
        Function GetProfileByType(<[In]()> ByVal profileType As NET_FW_PROFILE_TYPE_) As <MarshalAs(UnmanagedType.Interface)> INetFwProfile

    End Interface


    <ComImportAttribute()> _
    <GuidAttribute("174A0DDA-E9F9-449D-993B-21AB667CA456")> _
    <InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)> _
    <TypeIdentifierAttribute()> _
    Public Interface INetFwProfile


        <DispIdAttribute(10)> _
        ReadOnly Property AuthorizedApplications() As INetFwAuthorizedApplications

    End Interface


    ''' <summary>
    ''' TYPE_MAX follows the three real profile values as a count marker. It is not a profile to
    ''' request.
    ''' </summary>
    <TypeIdentifierAttribute("58fbcf7c-e7a9-467c-80b3-fc65e8fcca08", "NetFwTypeLib.NET_FW_PROFILE_TYPE_")> _
    Public Enum NET_FW_PROFILE_TYPE_
        NET_FW_PROFILE_DOMAIN = 0
        NET_FW_PROFILE_STANDARD = 1
        ''' <summary>
        ''' CURRENT asks for whichever profile is active when the call is made.
        ''' </summary>
        NET_FW_PROFILE_CURRENT = 2
        NET_FW_PROFILE_TYPE_MAX = 3
    End Enum

End Namespace
