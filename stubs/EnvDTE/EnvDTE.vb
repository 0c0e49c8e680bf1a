' Stand-in for Visual Studio's automation interop (EnvDTE), which is not to be had here: only the types,
' members and enum members that the add-in and the host stand-in use, with the interop's enum values.
' The interfaces are COM interfaces, so that Marshal.CreateWrapperOfType can wrap the host's DTE.
Imports System.Runtime.InteropServices

''' <summary>
''' These GUIDs are not the interop's, and each interface here lists only the members in use, so its
''' vtable slots differ from the real ones.
''' </summary>
<ComImport, Guid("6F0C2A4E-55B1-4C8F-9D3A-1E2B7C9A0D11"), InterfaceType(ComInterfaceType.InterfaceIsDual)>
Public Interface IDTExtensibility2
    Sub OnConnection(ByVal Application As Object, ByVal ConnectMode As ext_ConnectMode, ByVal AddInInst As Object, ByRef custom As Object())
    Sub OnDisconnection(ByVal RemoveMode As ext_DisconnectMode, ByRef custom As Object())
    Sub OnAddInsUpdate(ByRef custom As Object())
    Sub OnStartupComplete(ByRef custom As Object())
    Sub OnBeginShutdown(ByRef custom As Object())
End Interface

<ComImport, Guid("6F0C2A4E-55B1-4C8F-9D3A-1E2B7C9A0D12"), InterfaceType(ComInterfaceType.InterfaceIsDual)>
Public Interface IDTCommandTarget
    Sub QueryStatus(ByVal CmdName As String, ByVal NeededText As vsCommandStatusTextWanted, ByRef StatusOption As vsCommandStatus, ByRef CommandText As Object)
    Sub Exec(ByVal CmdName As String, ByVal ExecuteOption As vsCommandExecOption, ByRef VariantIn As Object, ByRef VariantOut As Object, ByRef Handled As Boolean)
End Interface

<ComImport, Guid("6F0C2A4E-55B1-4C8F-9D3A-1E2B7C9A0D13"), InterfaceType(ComInterfaceType.InterfaceIsDual)>
Public Interface DTE
    ReadOnly Property Commands As Commands
    ReadOnly Property CommandBars As Object
End Interface

<ComImport, Guid("6F0C2A4E-55B1-4C8F-9D3A-1E2B7C9A0D14"), InterfaceType(ComInterfaceType.InterfaceIsDual)>
Public Interface Commands
    Function AddNamedCommand(ByVal AddInInstance As AddIn, ByVal Name As String, ByVal ButtonText As String, ByVal Tooltip As String, ByVal MSOButton As Boolean, ByVal Bitmap As Integer, ByRef ContextUIGUIDs As Object(), ByVal vsCommandDisableFlagsValue As Integer) As Command
End Interface

<ComImport, Guid("6F0C2A4E-55B1-4C8F-9D3A-1E2B7C9A0D15"), InterfaceType(ComInterfaceType.InterfaceIsDual)>
Public Interface Command
    Function AddControl(ByVal Owner As Object, ByVal Position As Integer) As Object
End Interface

<ComImport, Guid("6F0C2A4E-55B1-4C8F-9D3A-1E2B7C9A0D16"), InterfaceType(ComInterfaceType.InterfaceIsDual)>
Public Interface AddIn
    ReadOnly Property ProgID As String
End Interface

''' <summary>
''' Only UISetup is kept here; the interop also has values 0 to 4, where 1 is ext_cm_Startup, as the
''' tests cast it.
''' </summary>
Public Enum ext_ConnectMode
    ext_cm_UISetup = 5
End Enum

Public Enum ext_DisconnectMode
    ext_dm_HostShutdown = 0
End Enum

<Flags>
Public Enum vsCommandStatus
    vsCommandStatusUnsupported = 0
    vsCommandStatusSupported = 1
    vsCommandStatusEnabled = 2
End Enum

Public Enum vsCommandExecOption
    vsCommandExecOptionDoDefault = 0
End Enum

Public Enum vsCommandStatusTextWanted
    vsCommandStatusTextWantedNone = 0
End Enum
