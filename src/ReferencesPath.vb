Imports Microsoft.Win32
Imports System.ComponentModel

''' <summary>
''' The dialog edits two lists of reference folders, one under HKEY_LOCAL_MACHINE and one under
''' HKEY_CURRENT_USER. Edits stay in memory until saveChanges writes them to the registry.
''' </summary>
Public Class ReferencesPath
    Inherits System.Windows.Forms.Form

    Dim AllUsersReg As RegistryKey 'used to hold the registry key
    Dim CurUserReg As RegistryKey
    ''' <summary>
    ''' Maps a folder path (the text shown in the list box) to the name of the registry subkey that
    ''' holds it. StringDictionary lowercases its keys, so paths differing only in case count as the
    ''' same entry.
    ''' </summary>
    Dim keysCU As Specialized.StringDictionary 'used to hold the registry key, value pairs
    Dim keysAU As Specialized.StringDictionary
    Dim AUPermission As Boolean 'True if the user has permission to change the references path for all users
    Dim CUPermission As Boolean 'True if the user has permission to change the references path for current user
    Dim AURegExists As Boolean   'if the reg for all users exists, this variable will be set to true
    Dim CURegExists As Boolean 'if the reg for current user exists, this variable will be set to true
    Dim ModifiedCU As Boolean 'false unless modified is set to true
    Dim ModifiedAU As Boolean
    Dim ModifiedReg As Boolean
    Dim AllUsersBaseKeyName As String 'used for the display of the keyname in lblRegKeyAU.Text
    Dim CurUserBaseKeyName As String 'used for the display of the keyname in lblRegKeyCU.Text
    Dim defaultKeyName As String 'base name used for newly added keys

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        InitializeMe()
    End Sub

    Private Sub InitializeMe()
        Dim KeyExpression As String = "SOFTWARE\Microsoft\.NETFramework\AssemblyFolders"

        ModifiedCU = False
        ModifiedAU = False
        ModifiedReg = False

        'Opens or creates the desired registry key
        'Displays popups and sets the visible variables to false if the key is missing/cant be created
        Try 'this is where the key is created in all users
            ' CreateSubKey under LocalMachine needs write access. If it throws, the key is opened
            ' read-only and AUPermission stays False, which blocks every edit on the All Users
            ' tab.
            AllUsersReg = Registry.LocalMachine.CreateSubKey(KeyExpression)
            AUPermission = True
        Catch 'If an exception occurs, no permission was granted
            AllUsersReg = Registry.LocalMachine.OpenSubKey(KeyExpression, False)
            AUPermission = False
        End Try
        Try 'creating the registry key in current user
            CurUserReg = Registry.CurrentUser.CreateSubKey(KeyExpression)
            CUPermission = True
        Catch
            CurUserReg = Registry.CurrentUser.OpenSubKey(KeyExpression, False)
            CUPermission = False
        End Try
        If CurUserReg Is Nothing Then
            CurUserReg = Registry.CurrentUser.CreateSubKey(KeyExpression)
            MsgBox("Could not find references path registry keys for the current user.  You will not be able to make changes to the registry.", MsgBoxStyle.Information, "Key Not Found")
            CURegExists = False
        Else
            CURegExists = True
        End If
        If AllUsersReg Is Nothing Then
            MsgBox("Could not find references path registry keys for all users.  You will not be able to make changes to the registry.", MsgBoxStyle.Information, "Key Not Found")
            AURegExists = False
        Else
            AURegExists = True
        End If

        'Sets up the basic keyname and the values of the two hashtables
        AllUsersBaseKeyName = "HKEY_LOCAL_MACHINE\" & KeyExpression & "\"
        CurUserBaseKeyName = "HKEY_CURRENT_USER\" & KeyExpression & "\"
        defaultKeyName = "CustomKey"
        keysCU = New Specialized.StringDictionary
        keysAU = New Specialized.StringDictionary

        ' Both dictionaries must exist before this call, because PopulateListBoxes fills them.
        PopulateListBoxes() 'puts the values in the listboxes

    End Sub

    Private Sub PopulateListBoxes()
        'Since all of the values are already stored in the registry,
        'all of the information must be retreived on the form load.
        Dim AUVal, CUVal As String
        Dim i As Integer
        Dim subkeys As String() 'In order to fill the hashtable with every key
        Dim TempKey As RegistryKey

        ' The empty Catch keeps the form loading when a key cannot be read.
        Try 'This might fail if a user does not have the rights to access/create a key in HKEY_Local_Machine
            subkeys = AllUsersReg.GetSubKeyNames 'gets the names of the subkeys in AllUsersReg
            For i = 0 To subkeys.Length - 1
                ' Each folder is stored as the default (unnamed) value of its own subkey. A subkey
                ' without one, or with a folder already listed in another case, is skipped, and the
                ' rest still load.
                TempKey = AllUsersReg.OpenSubKey(subkeys(i))
                AUVal = TempKey.GetValue("") 'The (default)[empty attribute] represents the value
                TempKey.Close()
                If AUVal IsNot Nothing AndAlso Not keysAU.ContainsKey(AUVal) Then
                    keysAU.Add(AUVal, subkeys(i))
                    lbRefPathsAU.Items.Add(AUVal)
                End If
            Next
        Catch
        End Try

        Try
            subkeys = CurUserReg.GetSubKeyNames 'gets the names of the subkeys in CurUserReg
            For i = 0 To subkeys.Length - 1
                TempKey = CurUserReg.OpenSubKey(subkeys(i))
                CUVal = TempKey.GetValue("")
                TempKey.Close()
                If CUVal IsNot Nothing AndAlso Not keysCU.ContainsKey(CUVal) Then
                    keysCU.Add(CUVal, subkeys(i))
                    lbRefPathsCU.Items.Add(CUVal)
                End If
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only for "AU" or "CU" when that hive's key was opened and can be written. Any
    ''' other argument returns False without a message.
    ''' </summary>
    Private Function PermissionGranted(ByVal hive As String) As Boolean
        Select Case hive
            Case "AU"
                If AUPermission And AURegExists Then
                    Return True
                ElseIf Not AURegExists Then
                    MsgBox("You may not change the registry, the registry does not exist.", MsgBoxStyle.Exclamation, "Registry Error")
                    Return False
                Else
                    MsgBox("You do not have permission to change the registry.", MsgBoxStyle.Exclamation, "Access Denied")
                    Return False
                End If
            Case "CU"
                If CUPermission And CURegExists Then
                    Return True
                ElseIf Not CURegExists Then
                    MsgBox("You may not change the registry, the registry does not exist.", MsgBoxStyle.Exclamation, "Registry Error")
                    Return False
                Else
                    MsgBox("You do not have permission to change the registry.", MsgBoxStyle.Exclamation, "Access Denied")
                    Return False
                End If
        End Select
    End Function

    Private Sub btnGetDirNameCU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetDirNameCU.Click
        'Open file dialog is used so the user is actually selecting a file in the desired directory.
        'However, since the InStrRev will return everything up to the last directory separator in the string ie C:\Example\ the actual file name is never returned.

        Try
            ofdGetDirectory.ShowDialog()
            Dim sTmp As String = ofdGetDirectory.FileName
            ' InStrRev gives the 1-based position of the last directory separator ("\" on Windows, "/"
            ' elsewhere), which used as a 0-based index keeps the separator. Example: "C:\Example\a.dll"
            ' (16 chars) has the last "\" at 11,
            ' so Remove(11, 5) leaves "C:\Example\". An empty FileName gives Remove(0, 0) and an
            ' empty box, which disables Add.
            sTmp = sTmp.Remove(InStrRev(sTmp, IO.Path.DirectorySeparatorChar), (sTmp.Length - InStrRev(sTmp, IO.Path.DirectorySeparatorChar)))
            tbDirNameCU.Text = sTmp
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub lbRefPathsCU_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbRefPathsCU.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is selected, and the dictionary lookup below needs a
        ' real item.
        If lbRefPathsCU.SelectedIndex < lbRefPathsCU.Items.Count And lbRefPathsCU.SelectedIndex >= 0 Then
            'lblRegKeyCU needs the full path at the top so it must add CurUserBaseKeyName
            lblRegKeyCU.Text = CurUserBaseKeyName & keysCU(lbRefPathsCU.SelectedItem)
            btnRemoveCU.Enabled = True
            If tbDirNameCU.Text <> "" Then
                btnUpdateCU.Enabled = True
            End If
        End If
    End Sub

    Private Sub lbRefPathsCU_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbRefPathsCU.DoubleClick
        tbDirNameCU.Text = lbRefPathsCU.SelectedItem
    End Sub

    Private Sub btnAddCU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddCU.Click
        If Not PermissionGranted("CU") Then Exit Sub 'If the user does not have permission to edit the registry,
        'then exit the sub immediatly

        'Find a good key name to use
        Dim i As Integer
        ' Picks the lowest unused suffix from 0 up. With CustomKey0 and CustomKey1 taken, the new
        ' entry becomes CustomKey2. With only CustomKey1 taken, it becomes CustomKey0. A name is taken
        ' whatever its case, as key names are case-insensitive and may be listed back in lower case.
        While keysCU.Values.Cast(Of String).Contains(defaultKeyName & i, StringComparer.OrdinalIgnoreCase)
            i = i + 1
        End While

        Try
            ' Add throws on a path already in the dictionary. The Catch below treats that as a
            ' duplicate, and the list box is then left unchanged.
            keysCU.Add(tbDirNameCU.Text, defaultKeyName & i)
            lbRefPathsCU.Items.Add(tbDirNameCU.Text)
            tbDirNameCU.Clear()
            ModifiedCU = True
        Catch
            MsgBox("This directory is already a member of the search path.")
        End Try


    End Sub

    Private Sub btnUpdateCU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateCU.Click
        If Not PermissionGranted("CU") Then Exit Sub

        ' The edited entry keeps its existing subkey name, so only its value changes on save.
        Dim subkeyName As String = keysCU(lbRefPathsCU.SelectedItem)
        Try
            ' Adding the new path before removing the old one means a duplicate throws while the
            ' old entry is still intact. A change of case only also throws, because the keys are
            ' lowercased.
            keysCU.Add(tbDirNameCU.Text, subkeyName)
            keysCU.Remove(lbRefPathsCU.SelectedItem)
            lbRefPathsCU.Items(lbRefPathsCU.SelectedIndex) = tbDirNameCU.Text 'updates the values in the list box
            tbDirNameCU.Clear()
            ModifiedCU = True
        Catch
            MsgBox("This directory is already a member of the search path.")
        End Try

    End Sub

    Private Sub btnRemoveCU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveCU.Click
        If Not PermissionGranted("CU") Then Exit Sub

        btnRemoveCU.Enabled = False
        btnUpdateCU.Enabled = False 'nothing stays selected to update

        ' Removes by the selected text, so the dictionary and list box must hold the same strings.
        keysCU.Remove(lbRefPathsCU.SelectedItem)
        lbRefPathsCU.Items.Remove(lbRefPathsCU.Items(lbRefPathsCU.SelectedIndex))
        lblRegKeyCU.Text = ""
        ModifiedCU = True
    End Sub

    Private Sub tbDirNameCU_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbDirNameCU.TextChanged
        If tbDirNameCU.Text = "" Then 'if nothing is inputed, then disable the add and update button but keep remove available
            btnAddCU.Enabled = False
            btnUpdateCU.Enabled = False
        Else
            btnAddCU.Enabled = True
            ' SelectedItem is Nothing with no selection, and Nothing equals "" in VB, so Update
            ' needs both text and a selection.
            If lbRefPathsCU.SelectedItem <> "" Then
                btnUpdateCU.Enabled = True
            End If
        End If
    End Sub

    Private Sub tbDirNameCU_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbDirNameCU.KeyPress
        ' Enter adds the typed folder. When the box is empty, Add is disabled and the click does
        ' nothing. Handled stops the text box from also processing the key.
        If e.KeyChar = ControlChars.Cr Then
            btnAddCU.PerformClick()
            e.Handled = True
        End If
    End Sub

    Private Sub lbRefPathsCU_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lbRefPathsCU.KeyPress
        ' Backspace in the list removes the selected entry, subject to the same permission check.
        If e.KeyChar = ControlChars.Back Then
            btnRemoveCU.PerformClick()
            e.Handled = True
        End If
    End Sub

    Private Sub btnGetDirNameAU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetDirNameAU.Click
        'Open file dialog is used so the user is actually selecting a file in the desired directory.
        'However, since the InStrRev will return everything up to the last directory separator in the string ie C:\Example\ the actual file name is never returned.

        Try
            ofdGetDirectory.ShowDialog()
            Dim sTmp As String = ofdGetDirectory.FileName
            sTmp = sTmp.Remove(InStrRev(sTmp, IO.Path.DirectorySeparatorChar), (sTmp.Length - InStrRev(sTmp, IO.Path.DirectorySeparatorChar)))
            tbDirNameAU.Text = sTmp
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub lbRefPathsAU_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbRefPathsAU.SelectedIndexChanged
        If lbRefPathsAU.SelectedIndex < lbRefPathsAU.Items.Count And lbRefPathsAU.SelectedIndex >= 0 Then
            lblRegKeyAU.Text = AllUsersBaseKeyName & keysAU(lbRefPathsAU.SelectedItem)
            btnRemoveAU.Enabled = True
            If tbDirNameAU.Text <> "" Then
                btnUpdateAU.Enabled = True
            End If
        End If
    End Sub

    Private Sub lbRefPathsAU_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbRefPathsAU.DoubleClick
        tbDirNameAU.Text = lbRefPathsAU.SelectedItem
    End Sub

    Private Sub btnAddAU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddAU.Click
        If Not PermissionGranted("AU") Then Exit Sub 'If the user does not have permission to edit the registry,
        'then exit the sub immediatly

        'Find a good key name to use
        Dim i As Integer
        While keysAU.Values.Cast(Of String).Contains(defaultKeyName & i, StringComparer.OrdinalIgnoreCase)
            i = i + 1
        End While

        Try
            keysAU.Add(tbDirNameAU.Text, defaultKeyName & i)
            lbRefPathsAU.Items.Add(tbDirNameAU.Text)
            tbDirNameAU.Clear()
            ModifiedAU = True
        Catch
            MsgBox("This directory is already a member of the search path.")
        End Try
    End Sub

    Private Sub btnUpdateAU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateAU.Click
        If Not PermissionGranted("AU") Then Exit Sub

        Dim subkeyName As String = keysAU(lbRefPathsAU.SelectedItem)
        Try
            keysAU.Add(tbDirNameAU.Text, subkeyName)
            keysAU.Remove(lbRefPathsAU.SelectedItem)
            lbRefPathsAU.Items(lbRefPathsAU.SelectedIndex) = tbDirNameAU.Text 'updates the values in the list box
            tbDirNameAU.Clear()
            ModifiedAU = True
        Catch
            MsgBox("This directory is already a member of the search path.")
        End Try
    End Sub

    Private Sub btnRemoveAU_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAU.Click
        If Not PermissionGranted("AU") Then Exit Sub

        btnRemoveAU.Enabled = False
        btnUpdateAU.Enabled = False 'nothing stays selected to update

        keysAU.Remove(lbRefPathsAU.SelectedItem)
        lbRefPathsAU.Items.Remove(lbRefPathsAU.Items(lbRefPathsAU.SelectedIndex))
        lblRegKeyAU.Text = ""
        ModifiedAU = True
    End Sub

    Private Sub tbDirNameAU_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbDirNameAU.TextChanged
        If tbDirNameAU.Text = "" Then 'if nothing is inputed, then disable the add and update button but keep remove available
            btnAddAU.Enabled = False
            btnUpdateAU.Enabled = False
        Else
            btnAddAU.Enabled = True
            If lbRefPathsAU.SelectedItem <> "" Then
                btnUpdateAU.Enabled = True
            End If
        End If
    End Sub

    Private Sub tbDirNameAU_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbDirNameAU.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            btnAddAU.PerformClick()
            e.Handled = True
        End If
    End Sub

    Private Sub lbRefPathsAU_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lbRefPathsAU.KeyPress
        If e.KeyChar = ControlChars.Back Then
            btnRemoveAU.PerformClick()
            e.Handled = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        saveChanges()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If ModifiedCU Or ModifiedAU Then
            If MsgBox("Would you like to save your changes?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Save Changes") = MsgBoxResult.Yes Then
                saveChanges()
            Else
                ModifiedCU = False
                ModifiedAU = False
            End If
        End If
        ' Hide rather than Close, because the Closing handler itself calls this button.
        Me.Hide()
    End Sub

    Private Sub saveChanges()
        Dim folderPath As String
        Dim TempKey As RegistryKey
        Dim subkey As String
        Dim newsubkey As RegistryKey
        Try
            If AUPermission And ModifiedAU Then
                ' All existing subkeys are deleted and rebuilt from the list box, so the list box
                ' order and contents decide what is saved. The dictionary only supplies the subkey
                ' names. DeleteSubKey throws on a subkey that has its own subkeys.
                For Each subkey In AllUsersReg.GetSubKeyNames
                    AllUsersReg.DeleteSubKey(subkey)
                Next
                For Each folderPath In lbRefPathsAU.Items
                    TempKey = AllUsersReg.CreateSubKey(keysAU(folderPath))
                    TempKey.SetValue("", folderPath)
                    TempKey.Close()
                Next
                ModifiedAU = False
                ' Set only after a save has written something. Closing uses it to show the restart
                ' notice.
                ModifiedReg = True
            End If
            ' An exception in the All Users block jumps to the Catch, so the current-user list is
            ' not saved in that pass either.
            If CUPermission And ModifiedCU Then
                For Each subkey In CurUserReg.GetSubKeyNames
                    CurUserReg.DeleteSubKey(subkey)
                Next
                For Each folderPath In lbRefPathsCU.Items
                    newsubkey = CurUserReg.CreateSubKey(keysCU(folderPath))
                    newsubkey.SetValue("", folderPath)
                    newsubkey.Close()
                Next
                ModifiedCU = False
                ModifiedReg = True
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub ReferencesPath_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Every close passes through the Cancel logic. After OK has saved, the flags are False and
        ' no prompt appears. Closing any other way with unsaved edits asks whether to save.
        btnCancel.PerformClick()
        If ModifiedReg Then
            MsgBox("Changes made will not take effect until the the next time a project is opened.", MsgBoxStyle.Information)
        End If
    End Sub

End Class
