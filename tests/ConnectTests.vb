Imports EnvDTE
Imports Beta2ModifyReferencesPathAddIn
Imports DevEnv

' The real add-in, connected and run through the Visual Studio stand-in's own classes (stubs/DevEnv).
Public Class ConnectTests

    ''' <summary>
    ''' The add-in's ProgId and its command name joined by a dot, which is how
    ''' NamedCommands.AddNamedCommand forms the name the host passes to QueryStatus and Exec.
    ''' </summary>
    Private Const FullName As String = "Beta2ModifyReferencesPathAddIn.Connect.Beta2ModifyReferencesPathAddIn"

    ''' <summary>Closes the References Path dialog once it is open; the list tells how many were.</summary>
    Private Shared Function CloseTheDialog() As List(Of Form)
        Dim closed As New List(Of Form)
        ' This only starts a timer, so call it before the step that opens the dialog and read the
        ' list after that step returns.
        WhenShown(Function(f) TypeOf f Is ReferencesPath,
            Sub(dialog)
                closed.Add(dialog)
                dialog.Close()
            End Sub)
        Return closed
    End Function

    <Fact>
    Public Sub UISetupPutsTheCommandAtTheTopOfToolsOnce()
        Dim menuBar As New MenuStrip
        Dim tools As New ToolStripMenuItem("Tools")
        tools.DropDownItems.Add("Options")
        menuBar.Items.Add(tools)
        Dim application = MainWindow.MakeComObject(New HostDte(menuBar), GetType(DTE))
        Dim addIn As New Connect
        ' The second UI setup connection must not add a second item, and it must not let the
        ' duplicate-name exception from NamedCommands escape.
        For connection = 1 To 2
            addIn.OnConnection(application, ext_ConnectMode.ext_cm_UISetup, New AddInInstance(MainWindow.AddInProgId, addIn), {})
        Next
        ' The command's item goes to the top, above the item that was already in the menu.
        Assert.Equal({"Modify References Path", "Options"}, tools.DropDownItems.Cast(Of ToolStripItem).Select(Function(item) item.Text))

        Dim otherTools As New ToolStripMenuItem("Tools")
        Dim otherBar As New MenuStrip
        otherBar.Items.Add(otherTools)
        ' Outside UI setup the add-in must leave the Tools menu alone.
        Dim startup = CType(1, ext_ConnectMode) 'ext_cm_Startup
        addIn.OnConnection(MainWindow.MakeComObject(New HostDte(otherBar), GetType(DTE)), startup, New AddInInstance(MainWindow.AddInProgId, addIn), {})
        Assert.Equal(0, otherTools.DropDownItems.Count)
    End Sub

    <Fact>
    Public Sub ChoosingTheItemInTheHostOpensTheDialog()
        Using host As New MainWindow
            host.Show()
            Dim closed = CloseTheDialog()
            ' The click goes through NamedCommand.Run, which calls Exec only when QueryStatus
            ' reports the command enabled.
            CType(host.MenuBar.Items(0), ToolStripMenuItem).DropDownItems.Item(0).PerformClick()
            Assert.Single(closed)
        End Using
    End Sub

    <Fact>
    Public Sub QueryStatusAnswersForItsOwnCommandOnly()
        Dim addIn As New Connect
        Dim status As vsCommandStatus
        addIn.QueryStatus(FullName, vsCommandStatusTextWanted.vsCommandStatusTextWantedNone, status, Nothing)
        Assert.Equal(vsCommandStatus.vsCommandStatusSupported Or vsCommandStatus.vsCommandStatusEnabled, status)
        ' The variable still holds 3 here (Supported 1 Or Enabled 2), so the next assert shows
        ' that a foreign name resets it to 0.
        addIn.QueryStatus("Other.Connect.Command", vsCommandStatusTextWanted.vsCommandStatusTextWantedNone, status, Nothing)
        Assert.Equal(vsCommandStatus.vsCommandStatusUnsupported, status)
    End Sub

    <Fact>
    Public Sub ExecRunsItsOwnCommandOnlyAsTheDefault()
        Dim addIn As New Connect
        ' Starting at True shows that Exec clears handled for a command it does not run.
        Dim handled As Boolean = True
        addIn.Exec("Other.Connect.Command", vsCommandExecOption.vsCommandExecOptionDoDefault, Nothing, Nothing, handled)
        Assert.False(handled)
        Dim promptUser = CType(1, vsCommandExecOption) 'vsCommandExecOptionPromptUser
        addIn.Exec(FullName, promptUser, Nothing, Nothing, handled)
        Assert.False(handled)

        Dim closed = CloseTheDialog()
        ' Exec returns only after the dialog has closed, so closed already holds the dialog.
        addIn.Exec(FullName, vsCommandExecOption.vsCommandExecOptionDoDefault, Nothing, Nothing, handled)
        Assert.True(handled)
        Assert.Single(closed)
    End Sub

End Class
