' A plain stand-in for Visual Studio, the host that loads the add-in, which is not to be had here. It does the
' host's part and no more: it creates the add-in by its ProgId, connects it for UI setup with an application
' object (the DTE) that is a COM object, as the IDE's is, runs the command from the item the add-in puts in
' its Tools menu, and disconnects the add-in when its window closes.
Imports System.Runtime.InteropServices
Imports EnvDTE

Public Class MainWindow
    Inherits Form

    Public Const AddInProgId As String = "Beta2ModifyReferencesPathAddIn.Connect"
    Public ReadOnly MenuBar As New MenuStrip
    Private ReadOnly addIn As AddInInstance

    Public Shared Sub Main()
        Application.Run(New MainWindow)
    End Sub

    Public Sub New()
        Text = "Visual Studio (stand-in)"
        MenuBar.Items.Add(New ToolStripMenuItem("Tools"))
        Controls.Add(MenuBar)
        MainMenuStrip = MenuBar
        addIn = New AddInInstance(AddInProgId, CreateObject(AddInProgId))
        CType(addIn.Object, IDTExtensibility2).OnConnection(MakeComObject(New HostDte(MenuBar), GetType(DTE)), ext_ConnectMode.ext_cm_UISetup, addIn, New Object() {})
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        Dim addInObject = CType(addIn.Object, IDTExtensibility2)
        addInObject.OnBeginShutdown(New Object() {})
        addInObject.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, New Object() {})
        MyBase.OnFormClosed(e)
    End Sub

    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    Private Delegate Function QueryInterfaceCall(ByVal this As IntPtr, ByRef iid As Guid, ByRef result As IntPtr) As Integer
    <UnmanagedFunctionPointer(CallingConvention.StdCall)>
    Private Delegate Function CountCall(ByVal this As IntPtr) As Integer
    Private Shared ReadOnly KeptAlive As New List(Of [Delegate])

    ''' <summary>
    ''' Gives target as a System.__ComObject: a minimal IUnknown whose QueryInterface answers the
    ''' interface's IID with target's COM interface, as Visual Studio hands its DTE to an add-in.
    ''' </summary>
    Public Shared Function MakeComObject(ByVal target As Object, ByVal [interface] As Type) As Object
        Dim unknownIid As New Guid("00000000-0000-0000-C000-000000000046")
        Dim queryInterface As QueryInterfaceCall =
            Function(this As IntPtr, ByRef iid As Guid, ByRef result As IntPtr) As Integer
                If iid = unknownIid Then
                    result = this
                ElseIf iid = [interface].GUID Then
                    result = Marshal.GetComInterfaceForObject(target, [interface])
                Else
                    ' Every other IID gets E_NOINTERFACE, IDispatch included, whereas Visual
                    ' Studio's DTE is a dual interface and also answers IDispatch.
                    result = IntPtr.Zero
                    Return &H80004002 'E_NOINTERFACE
                End If
                Return 0
            End Function
        ' AddRef and Release both return 1 and count nothing, so this object is never freed; a
        ' real COM object such as Visual Studio's DTE keeps a reference count.
        Dim count As CountCall = Function(this As IntPtr) 1
        KeptAlive.Add(queryInterface)
        KeptAlive.Add(count)
        Dim vtable = Marshal.AllocHGlobal(3 * IntPtr.Size)
        Marshal.WriteIntPtr(vtable, 0, Marshal.GetFunctionPointerForDelegate(queryInterface))
        Marshal.WriteIntPtr(vtable, IntPtr.Size, Marshal.GetFunctionPointerForDelegate(count))
        Marshal.WriteIntPtr(vtable, 2 * IntPtr.Size, Marshal.GetFunctionPointerForDelegate(count))
        Dim unknown = Marshal.AllocHGlobal(IntPtr.Size)
        Marshal.WriteIntPtr(unknown, vtable)
        Return Marshal.GetObjectForIUnknown(unknown)
    End Function
End Class

Public Class AddInInstance
    Implements AddIn

    Public ReadOnly [Object] As Object
    Private ReadOnly progIdValue As String

    Public Sub New(ByVal progId As String, ByVal addInObject As Object)
        progIdValue = progId
        [Object] = addInObject
    End Sub

    Public ReadOnly Property ProgID As String Implements AddIn.ProgID
        Get
            Return progIdValue
        End Get
    End Property
End Class

Public Class HostDte
    Implements DTE

    Private ReadOnly registered As New NamedCommands
    Private ReadOnly bars As CommandBarList

    Public Sub New(ByVal menuBar As MenuStrip)
        bars = New CommandBarList(menuBar)
    End Sub

    Public ReadOnly Property Commands As Commands Implements DTE.Commands
        Get
            Return registered
        End Get
    End Property

    Public ReadOnly Property CommandBars As Object Implements DTE.CommandBars
        Get
            Return bars
        End Get
    End Property
End Class

Public Class CommandBarList
    Private ReadOnly menuBar As MenuStrip

    Public Sub New(ByVal menuBar As MenuStrip)
        Me.menuBar = menuBar
    End Sub

    Default Public ReadOnly Property Item(ByVal name As String) As Object
        Get
            Return menuBar.Items.Cast(Of ToolStripMenuItem).First(Function(menu) menu.Text = name)
        End Get
    End Property
End Class

Public Class NamedCommands
    Implements Commands

    Private ReadOnly fullNames As New HashSet(Of String)

    Public Function AddNamedCommand(ByVal AddInInstance As AddIn, ByVal Name As String, ByVal ButtonText As String, ByVal Tooltip As String, ByVal MSOButton As Boolean, ByVal Bitmap As Integer, ByRef ContextUIGUIDs As Object(), ByVal vsCommandDisableFlagsValue As Integer) As Command Implements Commands.AddNamedCommand
        Dim fullName = AddInInstance.ProgID & "." & Name
        If Not fullNames.Add(fullName) Then Throw New ArgumentException("A command named " & fullName & " is already registered.")
        Return New NamedCommand(CType(AddInInstance, AddInInstance), fullName, ButtonText)
    End Function
End Class

Public Class NamedCommand
    Implements Command

    Private ReadOnly owner As AddInInstance
    Private ReadOnly fullName As String
    Private ReadOnly buttonText As String

    Public Sub New(ByVal owner As AddInInstance, ByVal fullName As String, ByVal buttonText As String)
        Me.owner = owner
        Me.fullName = fullName
        Me.buttonText = buttonText
    End Sub

    ''' <summary>Puts a menu item for the command at Position of the menu Owner, 1 being the top.</summary>
    Public Function AddControl(ByVal Owner As Object, ByVal Position As Integer) As Object Implements Command.AddControl
        Dim item As New ToolStripMenuItem(buttonText)
        AddHandler item.Click, Sub() Run()
        CType(Owner, ToolStripMenuItem).DropDownItems.Insert(Position - 1, item)
        Return item
    End Function

    Private Sub Run()
        Dim target = CType(owner.Object, IDTCommandTarget)
        Dim status As vsCommandStatus
        target.QueryStatus(fullName, vsCommandStatusTextWanted.vsCommandStatusTextWantedNone, status, Nothing)
        If (status And vsCommandStatus.vsCommandStatusEnabled) <> 0 Then
            target.Exec(fullName, vsCommandExecOption.vsCommandExecOptionDoDefault, Nothing, Nothing, False)
        End If
    End Sub
End Class
