' A Visual Studio add-in that adds a "Modify References Path" command to the Tools command bar and
' opens the ReferencesPath dialog when that command runs. OnConnection creates the command, but
' only during UI setup. Afterwards the IDE calls QueryStatus to decide whether the command is
' enabled, and calls Exec to run it. Exec then calls runAddin.
Imports System
Imports EnvDTE
Imports System.Runtime.InteropServices

<GuidAttribute("01DB8B68-9914-4269-A000-4D85223759D6"), ProgId("Beta2ModifyReferencesPathAddIn.Connect")> _
Public Class Connect

	Implements IDTExtensibility2
	Implements IDTCommandTarget

	Dim applicationObject As DTE
	Dim addInInstance As AddIn

	Public Sub OnBeginShutdown(ByRef custom As Object()) Implements EnvDTE.IDTExtensibility2.OnBeginShutdown

	End Sub

	Public Sub OnAddInsUpdate(ByRef custom As Object()) Implements EnvDTE.IDTExtensibility2.OnAddInsUpdate

	End Sub

	Public Sub OnStartupComplete(ByRef custom As Object()) Implements EnvDTE.IDTExtensibility2.OnStartupComplete

	End Sub

	Public Sub OnDisconnection(ByVal RemoveMode As EnvDTE.ext_DisconnectMode, ByRef custom As Object()) Implements EnvDTE.IDTExtensibility2.OnDisconnection

	End Sub

	Public Sub OnConnection(ByVal application As Object, ByVal connectMode As EnvDTE.ext_ConnectMode, ByVal addInInst As Object, ByRef custom As Object()) Implements EnvDTE.IDTExtensibility2.OnConnection
		' Wraps the raw COM application object as a strongly typed DTE so its Commands and
		' CommandBars can be used.
		applicationObject = CType(Marshal.CreateWrapperOfType(application, GetType(EnvDTE.DTE)), EnvDTE.DTE)
		addInInstance = CType(addInInst, AddIn)
		' The command is created only in UI-setup mode, not on every load.
		If connectMode = ext_ConnectMode.ext_cm_UISetup Then

			Dim cmd As EnvDTE.Command

			Try
				cmd = applicationObject.Commands.AddNamedCommand(addInInstance, _
				"Beta2ModifyReferencesPathAddIn", "Modify References Path", _
				"Executes the Modify References Path Add-In", True, 0, Nothing, _
				vsCommandStatus.vsCommandStatusSupported + vsCommandStatus.vsCommandStatusEnabled)
				' Position 1 puts the control first on the Tools bar.
				cmd.AddControl(applicationObject.CommandBars("Tools"), 1)
			Catch e As Exception
				' Some other add-in might already have added a command using this name
				' Ignore
			End Try
		End If
	End Sub

	Public Sub Exec(ByVal cmdName As String, ByVal executeOption As EnvDTE.vsCommandExecOption, ByRef varIn As Object, ByRef varOut As Object, ByRef handled As Boolean) Implements EnvDTE.IDTCommandTarget.Exec
		' For any other command, handled stays False, so the IDE can route that command elsewhere.
		handled = False
		If (executeOption = vsCommandExecOption.vsCommandExecOptionDoDefault) Then
			' The full name is the ProgId plus the short name given to AddNamedCommand:
			' "Beta2ModifyReferencesPathAddIn.Connect" + "." + "Beta2ModifyReferencesPathAddIn".
			If (cmdName = "Beta2ModifyReferencesPathAddIn.Connect.Beta2ModifyReferencesPathAddIn") Then
				runAddin()
				handled = True
				Exit Sub
			End If
        End If
	End Sub
    Private Sub runAddin()
        Try
            Dim form As New ReferencesPath()
            form.ShowDialog()
            ' Closing a form shown with ShowDialog does not dispose it, so it is disposed
            ' explicitly.
            form.Dispose()

        Catch ex As Exception
            ' Any error is shown as full exception text instead of propagating into the IDE.
            MsgBox(ex.ToString)
        End Try
    End Sub
    Public Sub QueryStatus(ByVal cmdName As String, ByVal neededText As EnvDTE.vsCommandStatusTextWanted, ByRef statusOption As EnvDTE.vsCommandStatus, ByRef commandText As Object) Implements EnvDTE.IDTCommandTarget.QueryStatus
        ' When status text is requested, statusOption is left as passed in.
        If neededText = EnvDTE.vsCommandStatusTextWanted.vsCommandStatusTextWantedNone Then
            If cmdName = "Beta2ModifyReferencesPathAddIn.Connect.Beta2ModifyReferencesPathAddIn" Then
                statusOption = CType(vsCommandStatus.vsCommandStatusEnabled + vsCommandStatus.vsCommandStatusSupported, vsCommandStatus)
            Else
                statusOption = vsCommandStatus.vsCommandStatusUnsupported
            End If
        End If
    End Sub

End Class
