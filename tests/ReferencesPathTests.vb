Imports System.Reflection
Imports Beta2ModifyReferencesPathAddIn

' Drives the real References Path dialog against Mono's registry. The test command gives the run a HOME and a
' MONO_REGISTRY_PATH of its own, so the key is emptied before each test without touching the machine's.
Public Class ReferencesPathTests

    ''' <summary>
    ''' Each subkey of this key keeps one folder in its default value; one tab of the dialog shows
    ''' the folders under HKEY_LOCAL_MACHINE and the other those under HKEY_CURRENT_USER.
    ''' </summary>
    Private Const KeyName As String = "SOFTWARE\Microsoft\.NETFramework\AssemblyFolders"
    ''' <summary>
    ''' The message the dialog shows when a folder is already in the list, compared without regard
    ''' to case.
    ''' </summary>
    Private Const ListedTwice As String = "This directory is already a member of the search path."

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test starts with the key absent from both
    ''' hives; passing False lets the delete succeed when the key is already absent.
    ''' </summary>
    Public Sub New()
        Registry.LocalMachine.DeleteSubKeyTree(KeyName, False)
        Registry.CurrentUser.DeleteSubKeyTree(KeyName, False)
    End Sub

    Private Shared Sub Store(ByVal hive As RegistryKey, ByVal subkey As String, ByVal folder As String)
        ' CreateSubKey creates any missing parent keys and opens the subkey if it already exists,
        ' so Store can add to a key that an earlier call made.
        Using key = hive.CreateSubKey(KeyName & "\" & subkey)
            key.SetValue("", folder)
        End Using
    End Sub

    ''' <summary>Each subkey of the key as "name=folder", in order.</summary>
    Private Shared Function Stored(ByVal hive As RegistryKey) As String()
        Using key = hive.OpenSubKey(KeyName)
            ' Sorting the "name=folder" texts keeps the asserts independent of enumeration order;
            ' a subkey with no default value would show as "name=".
            Return key.GetSubKeyNames().Select(Function(name) $"{name}={key.OpenSubKey(name).GetValue("")}").OrderBy(Function(entry) entry).ToArray()
        End Using
    End Function

    Private Shared Function Listed(ByVal list As ListBox) As String()
        ' Sorted for the same reason, since the tests do not check the order in which the dialog
        ' lists folders.
        Return list.Items.Cast(Of String).OrderBy(Function(folder) folder).ToArray()
    End Function

    Private Shared Function Open(Optional ByVal currentUser As Boolean = False) As ReferencesPath
        Dim dialog As New ReferencesPath
        ' Show returns at once, unlike ShowDialog, so the test can drive the controls itself.
        dialog.Show()
        ' Add uses the selected tab to pick between the Current User and All Users controls.
        If currentUser Then dialog.tcAssemLoc.SelectedTab = dialog.tpCurrUsers
        Return dialog
    End Function

    Private Shared Sub SaveWithOk(ByVal dialog As ReferencesPath)
        AnswerMessage("OK") 'the notice that changes take effect with the next project
        ' The answer is set up first because the notice blocks the OK click until someone answers
        ' it.
        dialog.btnOK.PerformClick()
    End Sub

    Private Shared Sub Add(ByVal dialog As ReferencesPath, ByVal folder As String)
        If dialog.tcAssemLoc.SelectedTab Is dialog.tpCurrUsers Then
            dialog.tbDirNameCU.Text = folder
            dialog.btnAddCU.PerformClick()
        Else
            dialog.tbDirNameAU.Text = folder
            dialog.btnAddAU.PerformClick()
        End If
    End Sub

    <Fact>
    Public Sub OpeningListsTheFoldersOfBothHivesAndSelectingShowsTheFullKeyName()
        For Each hive In {Registry.LocalMachine, Registry.CurrentUser}
            For Each name In {"blank1", "blank2", "blank3"} 'subkeys with no folder, listed in any order among the rest
                hive.CreateSubKey(KeyName & "\" & name).Close()
            Next
        Next
        Store(Registry.LocalMachine, "shared", "/all/")
        Store(Registry.CurrentUser, "mine", "/me/")
        Using dialog = Open()
            ' The three blank subkeys in each hive are left out, which leaves one folder in each
            ' list.
            Assert.Equal({"/all/"}, Listed(dialog.lbRefPathsAU))
            Assert.Equal({"/me/"}, Listed(dialog.lbRefPathsCU))
            dialog.lbRefPathsAU.SelectedIndex = 0
            dialog.lbRefPathsCU.SelectedIndex = 0
            Assert.Equal("HKEY_LOCAL_MACHINE\" & KeyName & "\shared", dialog.lblRegKeyAU.Text)
            Assert.Equal("HKEY_CURRENT_USER\" & KeyName & "\mine", dialog.lblRegKeyCU.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AddTakesTheLowestFreeKeyNameAndRefusesAListedFolder()
        Store(Registry.CurrentUser, "customkey0", "/zero/")
        Store(Registry.CurrentUser, "customkey2", "/two/")
        Using dialog = Open(currentUser:=True)
            ' Add stays disabled while Location is empty.
            Assert.False(dialog.btnAddCU.Enabled)
            Add(dialog, "/one/")
            Assert.False(dialog.btnAddCU.Enabled) 'Add empties Location
            dialog.lbRefPathsCU.SelectedItem = "/one/"
            ' customkey0 and customkey2 are taken, so trying numbers from 0 makes 1 the first free
            ' one; the lower-case names still count as taken.
            Assert.Equal("HKEY_CURRENT_USER\" & KeyName & "\CustomKey1", dialog.lblRegKeyCU.Text)

            Dim message = AnswerMessage("OK")
            ' /ZERO/ differs from the listed /zero/ only in case, so it is refused and the list
            ' keeps its three folders.
            Add(dialog, "/ZERO/")
            Assert.Equal({ListedTwice}, message)
            Assert.Equal({"/one/", "/two/", "/zero/"}, Listed(dialog.lbRefPathsCU))
        End Using
    End Sub

    <Fact>
    Public Sub UpdateReplacesTheSelectedFolderUnderItsKeyAndDoubleClickCopiesIt()
        Store(Registry.LocalMachine, "old", "/old/")
        Using dialog = Open()
            dialog.lbRefPathsAU.SelectedIndex = 0
            ' Calls the protected OnDoubleClick through reflection to raise DoubleClick, which
            ' copies the selected folder into Location.
            GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dialog.lbRefPathsAU, {EventArgs.Empty})
            Assert.Equal("/old/", dialog.tbDirNameAU.Text)
            dialog.tbDirNameAU.Text = "/new/"
            dialog.btnUpdateAU.PerformClick()
            Assert.Equal({"/new/"}, Listed(dialog.lbRefPathsAU))
            SaveWithOk(dialog)
        End Using
        ' The subkey keeps its name, old; only its folder changes, and only once OK is answered.
        Assert.Equal({"old=/new/"}, Stored(Registry.LocalMachine))
    End Sub

    <Fact>
    Public Sub UpdateToAnotherListedFolderIsRefusedAndBothKeepTheirKeys()
        Store(Registry.LocalMachine, "a", "/a/")
        Store(Registry.LocalMachine, "b", "/b/")
        Using dialog = Open()
            dialog.lbRefPathsAU.SelectedItem = "/a/"
            ' /B/ matches the listed /b/ without regard to case, so the update is refused.
            dialog.tbDirNameAU.Text = "/B/"
            Dim message = AnswerMessage("OK")
            dialog.btnUpdateAU.PerformClick()
            Assert.Equal({ListedTwice}, message)
            Assert.Equal({"/a/", "/b/"}, Listed(dialog.lbRefPathsAU))
            ' Neither folder has moved to the other's key.
            Assert.EndsWith("\a", dialog.lblRegKeyAU.Text)
            dialog.lbRefPathsAU.SelectedItem = "/b/"
            Assert.EndsWith("\b", dialog.lblRegKeyAU.Text)
        End Using
    End Sub

    <Fact>
    Public Sub RemoveDropsTheSelectedFolderAndLeavesNothingToUpdate()
        Store(Registry.LocalMachine, "a", "/a/")
        Store(Registry.LocalMachine, "b", "/b/")
        Store(Registry.CurrentUser, "c", "/c/")
        Using dialog = Open()
            dialog.lbRefPathsAU.SelectedItem = "/a/"
            ' Remove takes the selected folder, not the text typed in Location.
            dialog.tbDirNameAU.Text = "/typed/"
            dialog.btnRemoveAU.PerformClick()
            Assert.Equal({"/b/"}, Listed(dialog.lbRefPathsAU))
            Assert.Equal("", dialog.lblRegKeyAU.Text)
            ' After Remove the key label is empty and Update is disabled, even though Location
            ' still holds text.
            Assert.False(dialog.btnUpdateAU.Enabled)
            dialog.tcAssemLoc.SelectedTab = dialog.tpCurrUsers
            dialog.lbRefPathsCU.SelectedIndex = 0
            dialog.tbDirNameCU.Text = "/typed/"
            dialog.btnRemoveCU.PerformClick()
            Assert.False(dialog.btnUpdateCU.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub OkWritesBothListsAndTheDialogShowsThemAgain()
        Using dialog = Open()
            Add(dialog, "/all/")
            dialog.tcAssemLoc.SelectedTab = dialog.tpCurrUsers
            Add(dialog, "/me/")
            SaveWithOk(dialog)
        End Using
        ' Each hive numbers its keys separately, so both new folders get customkey0.
        Assert.Equal({"customkey0=/all/"}, Stored(Registry.LocalMachine))
        Assert.Equal({"customkey0=/me/"}, Stored(Registry.CurrentUser))
        Using dialog = Open()
            Assert.Equal({"/all/"}, Listed(dialog.lbRefPathsAU))
            Assert.Equal({"/me/"}, Listed(dialog.lbRefPathsCU))
        End Using
    End Sub

    <Fact>
    Public Sub CancelAfterAnEditAsksWhetherToSave()
        Store(Registry.CurrentUser, "kept", "/kept/")
        Using dialog = Open(currentUser:=True)
            Add(dialog, "/no/")
            Dim question = AnswerMessage("No")
            dialog.btnCancel.PerformClick()
            Assert.Equal({"Would you like to save your changes?"}, question)
        End Using
        ' Answering No discards the edit, so the registry keeps only its old subkey.
        Assert.Equal({"kept=/kept/"}, Stored(Registry.CurrentUser))

        Using dialog = Open(currentUser:=True)
            Add(dialog, "/yes/")
            AnswerMessage("Yes")
            dialog.btnCancel.PerformClick()
        End Using
        ' Answering Yes saves the same way OK does: /yes/ gets customkey0 beside kept.
        Assert.Equal({"customkey0=/yes/", "kept=/kept/"}, Stored(Registry.CurrentUser))
    End Sub

    <Fact>
    Public Sub AFolderAddedAfterASavedOneGetsAKeyOfItsOwn()
        ' /b/ is added in a second session, so it must get a key other than the saved customkey0
        ' for both folders to be listed afterwards.
        For Each folder In {"/a/", "/b/"}
            Using dialog = Open(currentUser:=True)
                Add(dialog, folder)
                SaveWithOk(dialog)
            End Using
        Next
        Using dialog = Open(currentUser:=True)
            Assert.Equal({"/a/", "/b/"}, Listed(dialog.lbRefPathsCU))
        End Using
    End Sub

    <Fact>
    Public Sub BrowsePutsThePickedFilesFolderIntoLocation()
        ' A random folder under the temp path keeps separate runs apart; the file sits in its lib
        ' subfolder, and the random folder is removed at the end.
        Dim folder = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName(), "lib")).FullName
        IO.File.WriteAllText(IO.Path.Combine(folder, "a.dll"), "")
        Using dialog = Open(currentUser:=True)
            WhenShown(Function(f) f.Text = "Select Directory",
                Sub(picker)
                    ' Types the file's path into the picker's first editable combo box whose type
                    ' is exactly ComboBox, then presses Open.
                    picker.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso c.GetType() Is GetType(ComboBox)).Text = IO.Path.Combine(folder, "a.dll")
                    picker.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                End Sub)
            dialog.btnGetDirNameCU.PerformClick()
            ' Location receives the picked file's folder with a trailing separator, not the file's
            ' path.
            Assert.Equal(folder & IO.Path.DirectorySeparatorChar, dialog.tbDirNameCU.Text)
        End Using
        IO.Directory.Delete(IO.Path.GetDirectoryName(folder), True)
    End Sub

End Class
