' Customizes an install image through a single window by running command-line tools. It mounts
' INSTALL.WIM from the chosen DVD folder, imports hotfix packages, adds drivers, unmounts with or
' without commit, and builds an ISO from the DVD folder. Form load restores five folders and the
' image number from Vista-Tool.ini in Bin and detects an image that is already mounted. The Start
' button saves those settings back, then runs each checked step in a fixed order as a child
' process it waits for. The checkbox click handlers keep the step choices consistent with the
' mount state, and Start ends by resetting the checkboxes to match whether a Windows folder now
' exists in the mount folder.
Imports System.IO
Public Class Form1
    ''' <summary>
    ''' Folder the program started in. Each step that runs a tool restores the current directory to
    ''' it afterwards, and the driver log path is built from it.
    ''' </summary>
    Dim j_path_main As String = Directory.GetCurrentDirectory
    ''' <summary>
    ''' Holds Vista-Tool.ini and the DRIVERS.XML template; the two fields below point expand.exe and
    ''' Cdimage.exe at this same folder.
    ''' </summary>
    Dim j_path_bin As String = j_path_main & "/Bin"
    Dim j_path_expand As String = j_path_bin
    Dim j_path_cdimage As String = j_path_bin
    ''' <summary>
    ''' Tool folders under the ProgramFiles variable. A step sets the current directory to one of
    ''' these before starting its tool by bare file name.
    ''' </summary>
    Dim j_path_peimg As String = Environ("ProgramFiles") & "/Windows AIK/Tools/PETools"
    Dim j_path_pkgmgr As String = Environ("ProgramFiles") & "/Windows AIK/Tools/x86/Servicing"
    Dim j_path_imagex As String = Environ("ProgramFiles") & "/Windows AIK/Tools/x86"

    ''' <summary>
    ''' Runs before the window shows. It checks the start folder and the toolkit, restores saved
    ''' folders from the ini, then lays out the checkboxes for the mounted or not-mounted case.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim temp1() As String
        Dim ini_lines(0) As String

        ' Every tool argument in Start is built by plain concatenation without quotes, so a space
        ' in a path would split it into separate arguments; spaces are refused here, in the folder
        ' dialogs and when reading the ini.
        If j_path_main.Contains(" ") Then
            MsgBox("You cannot run this tool from a path with spaces in it : " & j_path_main, MsgBoxStyle.Critical)
            Me.Close()
        End If

        ' The presence of this driver file is taken as the sign that the imaging toolkit is
        ' installed.
        If System.IO.File.Exists(Environ("windir") & "/system32/drivers/wimfltr.sys") = False Then
            MsgBox("Windows AIK is not Installed !!", MsgBoxStyle.Critical)
            Me.Close()
        End If

        If System.IO.File.Exists(j_path_bin & "/Vista-Tool.ini") = True Then
            ini_lines = File.ReadAllLines(j_path_bin & "/Vista-Tool.ini")
            Dim i As Integer

            ' Each line is split at '=', so "path_mount=C:\Mount" gives {"path_mount",
            ' "C:\Mount"}. A folder key sets its label only when the folder still exists and has
            ' no space; otherwise the label keeps its designer text. imagenr_default is applied
            ' without any check.
            For i = 0 To ini_lines.GetLength(0) - 1
                temp1 = ini_lines(i).Split("="c)

                If temp1(0) = "path_vistadvd" AndAlso Directory.Exists(temp1(1)) AndAlso temp1(1).Contains(" ") = False Then
                    Label_vistadvd.Text = temp1(1)
                End If

                If temp1(0) = "path_mount" AndAlso Directory.Exists(temp1(1)) AndAlso temp1(1).Contains(" ") = False Then
                    Label_mount.Text = temp1(1)
                End If

                If temp1(0) = "path_hotfix" AndAlso Directory.Exists(temp1(1)) AndAlso temp1(1).Contains(" ") = False Then
                    Label_hotfix.Text = temp1(1)
                End If

                If temp1(0) = "path_drivers" AndAlso Directory.Exists(temp1(1)) AndAlso temp1(1).Contains(" ") = False Then
                    Label_drivers.Text = temp1(1)
                End If

                If temp1(0) = "path_iso" AndAlso Directory.Exists(temp1(1)) AndAlso temp1(1).Contains(" ") = False Then
                    Label_iso.Text = temp1(1)
                End If

                If temp1(0) = "imagenr_default" Then
                    ComboBox1.SelectedItem = temp1(1)
                End If
            Next
        End If

        ' The hotfix, driver and both unmount choices start disabled, since they only make sense
        ' for an image that is mounted or about to be.
        CheckBox2.Enabled = False
        CheckBox3.Enabled = False
        CheckBox4.Enabled = False
        CheckBox5.Enabled = False

        ' A Windows folder inside the mount folder marks a mounted image. Mounting and the image
        ' number are then locked, the in-image steps and unmounts are opened, and ISO creation is
        ' closed.
        If Directory.Exists(Label_mount.Text & "/Windows") Then ' Already Mounted
            ComboBox1.Enabled = False
            CheckBox1.Enabled = False
            CheckBox2.Enabled = True
            CheckBox3.Enabled = True
            CheckBox4.Enabled = True
            CheckBox5.Enabled = True
            CheckBox6.Enabled = False
            Label_wait.Text = "Already Mounted"
            Label_wait.Show()
        End If

        ' Default hotfix mode installs after each imported package; any other entry installs once
        ' after all imports.
        ComboBox2.SelectedItem = "Integrate 1,Install 1"
    End Sub

    Private Sub Button_vistadvd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_vistadvd.Click
        ' All five buttons share one dialog. After Cancel, SelectedPath still holds the last
        ' folder picked with any button, so the folder is taken only when the dialog returns OK.
        If FolderBrowserDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' Rejecting the path leaves the label's previous folder in place.
        If FolderBrowserDialog1.SelectedPath.Contains(" ") Then
            MsgBox("Please select a path without spaces", MsgBoxStyle.Critical)
        Else
            Label_vistadvd.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub Button_mount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_mount.Click
        If FolderBrowserDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        If FolderBrowserDialog1.SelectedPath.Contains(" ") Then
            MsgBox("Please select a path without spaces", MsgBoxStyle.Critical)
        Else
            Label_mount.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub Button_hotfix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_hotfix.Click
        If FolderBrowserDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        If FolderBrowserDialog1.SelectedPath.Contains(" ") Then
            MsgBox("Please select a path without spaces", MsgBoxStyle.Critical)
        Else
            Label_hotfix.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub Button_drivers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_drivers.Click
        If FolderBrowserDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        If FolderBrowserDialog1.SelectedPath.Contains(" ") Then
            MsgBox("Please select a path without spaces", MsgBoxStyle.Critical)
        Else
            Label_drivers.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub Button_iso_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_iso.Click
        If FolderBrowserDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        If FolderBrowserDialog1.SelectedPath.Contains(" ") Then
            MsgBox("Please select a path without spaces", MsgBoxStyle.Critical)
        Else
            Label_iso.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Saves the settings, then runs the checked steps in the order mount, hotfix, drivers, commit,
    ''' dispose, ISO. Finally it works out again from the mount folder which checkboxes are open.
    ''' </summary>
    Private Sub Button_start_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_start.Click
        Dim i, j As Integer
        Dim imagenr As String
        ' Six key=value lines, read back by Form1_Load. They are written before any step runs, so
        ' the choices persist even if a step exits early.
        Dim ini_lines(5) As String
        Dim temp2(0) As String
        Dim drivers_xml(0) As String

        ini_lines(0) = "path_vistadvd=" & Label_vistadvd.Text
        ini_lines(1) = "path_mount=" & Label_mount.Text
        ini_lines(2) = "path_hotfix=" & Label_hotfix.Text
        ini_lines(3) = "path_drivers=" & Label_drivers.Text
        ini_lines(4) = "path_iso=" & Label_iso.Text
        ini_lines(5) = "imagenr_default=" & ComboBox1.SelectedItem
        System.IO.File.WriteAllLines(j_path_bin & "/Vista-Tool.ini", ini_lines)

        ' Mount runs before the in-image steps below, so one Start can mount and modify in a
        ' single pass.
        If CheckBox1.Checked Then ' Mount

            ' Without an image number no step runs, but the ini has already been saved.
            If ComboBox1.SelectedItem = Nothing Then
                MsgBox("Please select the Image number", MsgBoxStyle.Critical)
                Exit Sub
            End If

            imagenr = ComboBox1.SelectedItem
            ' Indexing a String returns its first Char, so only the leading character of the entry
            ' is passed on. For example, an entry starting with "4 " gives "4".
            imagenr = imagenr(0)

            Label_wait.Text = "Please Wait"
            Label_wait.ForeColor = Color.Red
            Label_action.Text = "Mounting"
            Label_wait.Visible = True
            Label_action.Visible = True

            ' imagex is started by bare name, so the current directory is switched to its folder
            ' first and set back to j_path_main afterwards.
            Directory.SetCurrentDirectory(j_path_imagex)

            Dim proc1 As New Process
            proc1.StartInfo.FileName = "imagex.exe"
            ' Mounts the chosen image of SOURCES/INSTALL.WIM in the DVD folder, read-write, onto
            ' the mount folder, e.g. "/MOUNTRW D:\DVD/SOURCES/INSTALL.WIM 4 C:\Mount".
            proc1.StartInfo.Arguments = "/MOUNTRW " & Label_vistadvd.Text & "/SOURCES/INSTALL.WIM " & imagenr & " " & Label_mount.Text
            If CheckBox_hideprompt.Checked Then proc1.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            proc1.Start()
            ' WaitForExit blocks the UI thread until the tool ends, which keeps the steps strictly
            ' sequential.
            proc1.WaitForExit()
            If proc1 IsNot Nothing Then proc1.Close()

            Directory.SetCurrentDirectory(j_path_main)

            Label_wait.Text = "Done"
            Label_wait.ForeColor = Color.White
        End If

        If CheckBox2.Checked Then ' Integrate Hotfix

            Label_wait.Text = "Please Wait"
            Label_wait.ForeColor = Color.Red
            Label_action.Text = "Integrate Hotfix"
            Label_wait.Visible = True
            Label_action.Visible = True

            ' Both temp folders are emptied first, so packages left from an earlier run are not
            ' imported again.
            If Directory.Exists(Label_hotfix.Text & "/Temp1") Then Directory.Delete(Label_hotfix.Text & "/Temp1", True)
            If Directory.Exists(Label_hotfix.Text & "/Temp2") Then Directory.Delete(Label_hotfix.Text & "/Temp2", True)
            Directory.CreateDirectory(Label_hotfix.Text & "/Temp1")
            Directory.CreateDirectory(Label_hotfix.Text & "/Temp2")


            Directory.SetCurrentDirectory(j_path_expand)

            Dim proc2 As New Process
            proc2.StartInfo.FileName = "expand.exe"
            ' expand unpacks every .msu in the hotfix folder into Temp1.
            proc2.StartInfo.Arguments = Label_hotfix.Text & "/*.msu " & Label_hotfix.Text & "/Temp1"
            If CheckBox_hideprompt.Checked Then proc2.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            proc2.Start()
            proc2.WaitForExit()
            If proc2 IsNot Nothing Then proc2.Close()

            ' Only cabs with KB in their name move to Temp2. Other files expanded from the .msu
            ' stay in Temp1 and are removed with it at the end.
            temp2 = Directory.GetFiles(Label_hotfix.Text & "/Temp1", "*KB*.cab")
            For i = 0 To temp2.GetLength(0) - 1
                ' Reduced to bare file names so they can be joined to either folder.
                temp2(i) = FileIO.FileSystem.GetFileInfo(temp2(i)).Name
            Next
            For i = 0 To temp2.GetLength(0) - 1
                System.IO.File.Move(Label_hotfix.Text & "/Temp1/" & temp2(i), Label_hotfix.Text & "/Temp2/" & temp2(i))
            Next
            ' Loose .cab files placed directly in the hotfix folder are imported too, alongside
            ' those unpacked from .msu files.
            temp2 = Directory.GetFiles(Label_hotfix.Text, "*.cab")
            For i = 0 To temp2.GetLength(0) - 1
                temp2(i) = FileIO.FileSystem.GetFileInfo(temp2(i)).Name
            Next
            For i = 0 To temp2.GetLength(0) - 1
                ' Copy overwrites, so a loose .cab with the same name as one taken from an .msu
                ' is imported once.
                System.IO.File.Copy(Label_hotfix.Text & "/" & temp2(i), Label_hotfix.Text & "/Temp2/" & temp2(i), True)
            Next

            ' Temp2 now holds the import list: the KB cabs from the .msu files plus every loose
            ' .cab.
            temp2 = Directory.GetFiles(Label_hotfix.Text & "/Temp2", "*.cab")
            For i = 0 To temp2.GetLength(0) - 1
                temp2(i) = FileIO.FileSystem.GetFileInfo(temp2(i)).Name
            Next

            Directory.SetCurrentDirectory(j_path_peimg)

            ' Each cab is imported into the mounted image one at a time.
            For i = 0 To temp2.GetLength(0) - 1

                Dim proc3 As New Process
                proc3.StartInfo.FileName = "peimg.exe"
                proc3.StartInfo.Arguments = Label_mount.Text & " /import=" & Label_hotfix.Text & "/Temp2/" & temp2(i)
                If CheckBox_hideprompt.Checked Then proc3.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                proc3.Start()
                proc3.WaitForExit()
                If proc3 IsNot Nothing Then proc3.Close()

                ' "Integrate 1,Install 1" runs peimg /INSTALL=* after each import, so each package
                ' is installed before the next is imported. With two cabs the order is import,
                ' install, import, install.
                If ComboBox2.SelectedItem = "Integrate 1,Install 1" Then
                    Dim proc4 As New Process
                    proc4.StartInfo.FileName = "peimg.exe"
                    proc4.StartInfo.Arguments = "/INSTALL=* " & Label_mount.Text
                    If CheckBox_hideprompt.Checked Then proc4.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    proc4.Start()
                    proc4.WaitForExit()
                    If proc4 IsNot Nothing Then proc4.Close()
                End If
            Next

            ' Any other mode imports everything first and installs once. With two cabs the order
            ' is import, import, install.
            If ComboBox2.SelectedItem <> "Integrate 1,Install 1" Then
                Dim proc5 As New Process
                proc5.StartInfo.FileName = "peimg.exe"
                proc5.StartInfo.Arguments = "/INSTALL=* " & Label_mount.Text
                If CheckBox_hideprompt.Checked Then proc5.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                proc5.Start()
                proc5.WaitForExit()
                If proc5 IsNot Nothing Then proc5.Close()
            End If

            ' Temp folders are removed only after all peimg runs are finished, since the imports
            ' read the cabs from Temp2.
            Directory.Delete(Label_hotfix.Text & "/Temp1", True)
            Directory.Delete(Label_hotfix.Text & "/Temp2", True)

            Directory.SetCurrentDirectory(j_path_main)
            Label_wait.Text = "Done"
            Label_wait.ForeColor = Color.White
        End If

        If CheckBox3.Checked Then ' Integrate Drivers

            Label_wait.Text = "Please Wait"
            Label_wait.ForeColor = Color.Red
            Label_action.Text = "Integrate Drivers"
            Label_wait.Visible = True
            Label_action.Visible = True

            ' A missing template exits the whole Start handler, so later checked steps and the
            ' checkbox reset at the end are skipped.
            If File.Exists(j_path_bin & "/DRIVERS.XML") = False Then
                MsgBox("Error in Path Bin, cannot find Drivers.xml, no Drivers are Integrated !!!", MsgBoxStyle.Critical)
                Exit Sub
            End If
            drivers_xml = File.ReadAllLines(j_path_bin & "/DRIVERS.XML")
            ' Only the first line containing <Path> is rewritten, with a fixed indent. Escape
            ' turns characters such as & or < into entities so the file stays valid XML.
            For j = 0 To drivers_xml.GetLength(0) - 1
                If drivers_xml(j).Contains("<Path>") Then
                    drivers_xml(j) = "                    <Path>" & Security.SecurityElement.Escape(Label_drivers.Text) & "</Path>"
                    Exit For
                End If
            Next
            ' The filled copy goes into the drivers folder and is deleted after pkgmgr runs; the
            ' template in Bin is never changed.
            File.WriteAllLines(Label_drivers.Text & "/DRIVERS.XML", drivers_xml)

            Directory.SetCurrentDirectory(j_path_pkgmgr)

            Dim proc6 As New Process
            proc6.StartInfo.FileName = "pkgmgr.exe"
            ' /o: gets the mount folder and its Windows folder separated by ';', /n: gets the
            ' filled answer file, and /l: gets a log path under the start folder.
            proc6.StartInfo.Arguments = "/o:" & Label_mount.Text & ";" & Label_mount.Text & "/Windows /n:" & Label_drivers.Text & "/DRIVERS.XML /l:" & j_path_main & "/Driverlog"
            If CheckBox_hideprompt.Checked Then proc6.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            proc6.Start()
            proc6.WaitForExit()
            If proc6 IsNot Nothing Then proc6.Close()

            Directory.SetCurrentDirectory(j_path_main)
            File.Delete(Label_drivers.Text & "/DRIVERS.XML")

            Label_wait.Text = "Done"
            Label_wait.ForeColor = Color.White
        End If

        ' Commit and dispose are kept mutually exclusive by the checkbox handlers, so at most one
        ' unmount runs.
        If CheckBox4.Checked Then '  Unmount-Commit

            Label_wait.Text = "Please Wait"
            Label_wait.ForeColor = Color.Red
            Label_action.Text = "Saving"
            Label_wait.Visible = True
            Label_action.Visible = True

            Directory.SetCurrentDirectory(j_path_imagex)

            Dim proc7 As New Process
            proc7.StartInfo.FileName = "imagex.exe"
            ' /COMMIT writes the changes back into INSTALL.WIM in the DVD folder before
            ' unmounting, so a later ISO step picks them up.
            proc7.StartInfo.Arguments = "/UNMOUNT /COMMIT " & Label_mount.Text
            If CheckBox_hideprompt.Checked Then proc7.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            proc7.Start()
            proc7.WaitForExit()
            If proc7 IsNot Nothing Then proc7.Close()

            Directory.SetCurrentDirectory(j_path_main)

            Label_wait.Text = "Done"
            Label_wait.ForeColor = Color.White
        End If

        If CheckBox5.Checked Then ' Unmount-Dispose
            Label_wait.Text = "Please Wait"
            Label_wait.ForeColor = Color.Red
            Label_action.Text = "Disposing"
            Label_wait.Visible = True
            Label_action.Visible = True

            Directory.SetCurrentDirectory(j_path_imagex)

            Dim proc8 As New Process
            proc8.StartInfo.FileName = "imagex.exe"
            ' Without /COMMIT, changes made in the mount folder are discarded on unmount.
            proc8.StartInfo.Arguments = "/UNMOUNT " & Label_mount.Text
            If CheckBox_hideprompt.Checked Then proc8.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            proc8.Start()
            proc8.WaitForExit()
            If proc8 IsNot Nothing Then proc8.Close()

            Directory.SetCurrentDirectory(j_path_main)

            Label_wait.Text = "Done"
            Label_wait.ForeColor = Color.White
        End If

        If CheckBox6.Checked Then ' Create ISO

            Label_wait.Text = "Please Wait"
            Label_wait.ForeColor = Color.Red
            Label_action.Text = "Creating ISO"
            Label_wait.Visible = True
            Label_action.Visible = True

            ' boot.bin in the Cdimage arguments is a bare relative name, so it is looked up from
            ' this folder.
            Directory.SetCurrentDirectory(j_path_cdimage)


            ' An existing ISO is deleted first, so the new image is written to a fresh file.
            If File.Exists(Label_iso.Text & "/Vista-DVD.ISO") Then File.Delete(Label_iso.Text & "/Vista-DVD.ISO")
            Dim proc9 As New Process
            proc9.StartInfo.FileName = "Cdimage.exe"
            ' The ISO is built from the whole DVD folder, which includes INSTALL.WIM as committed
            ' above, and is written to the ISO folder.
            proc9.StartInfo.Arguments = "-t11/02/2006,12:00:00 -lLRMCFRE_EN_DVD -bboot.bin -u2 -h -k -m -o " & Label_vistadvd.Text & " " & Label_iso.Text & "/Vista-DVD.ISO"
            If CheckBox_hideprompt.Checked Then proc9.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            proc9.Start()
            proc9.WaitForExit()
            If proc9 IsNot Nothing Then proc9.Close()

            Directory.SetCurrentDirectory(j_path_main)
            Label_wait.Text = "Done"
            Label_wait.ForeColor = Color.White
        End If

        ' First resets to the not-mounted layout: mount and ISO are open, the in-image steps and
        ' unmounts are closed, and all boxes are cleared.
        ComboBox1.Enabled = True
        CheckBox1.Enabled = True
        CheckBox1.Checked = False
        CheckBox2.Enabled = False
        CheckBox2.Checked = False
        CheckBox3.Enabled = False
        CheckBox3.Checked = False
        CheckBox4.Enabled = False
        CheckBox4.Checked = False
        CheckBox5.Enabled = False
        CheckBox5.Checked = False
        CheckBox6.Enabled = True
        CheckBox6.Checked = False

        ' If the mount folder still holds a Windows folder, for example after mounting without
        ' unmounting, the layout is switched to the same mounted state that Form1_Load uses.
        If Directory.Exists(Label_mount.Text & "/Windows") Then ' Already Mounted
            ComboBox1.Enabled = False
            CheckBox1.Enabled = False
            CheckBox1.Checked = False
            CheckBox2.Enabled = True
            CheckBox2.Checked = False
            CheckBox3.Enabled = True
            CheckBox3.Checked = False
            CheckBox4.Enabled = True
            CheckBox4.Checked = False
            CheckBox5.Enabled = True
            CheckBox5.Checked = False
            CheckBox6.Enabled = False
            CheckBox6.Checked = False
        End If

    End Sub

    ''' <summary>
    ''' Choosing to mount opens hotfix and drivers and closes unmount and ISO until an in-image step
    ''' is picked. Unchecking returns to the not-mounted layout, where only ISO is offered.
    ''' </summary>
    Private Sub CheckBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.Click
        If CheckBox1.Checked Then
            ComboBox1.Enabled = False
            CheckBox2.Enabled = True
            CheckBox2.Checked = False
            CheckBox3.Enabled = True
            CheckBox3.Checked = False
            CheckBox4.Enabled = False
            CheckBox4.Checked = False
            CheckBox5.Enabled = False
            CheckBox5.Checked = False
            CheckBox6.Enabled = False
            CheckBox6.Checked = False
        End If

        If CheckBox1.Checked = False Then
            ComboBox1.Enabled = True
            CheckBox2.Enabled = False
            CheckBox2.Checked = False
            CheckBox3.Enabled = False
            CheckBox3.Checked = False
            CheckBox4.Enabled = False
            CheckBox4.Checked = False
            CheckBox5.Enabled = False
            CheckBox5.Checked = False
            CheckBox6.Enabled = True
            CheckBox6.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Picking hotfix offers commit or dispose and withdraws ISO until one of them is picked.
    ''' Clearing both hotfix and drivers during a pending mount withdraws them again. For an image
    ''' mounted at load, CheckBox1 is disabled, so the unmounts stay available.
    ''' </summary>
    Private Sub CheckBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.Click
        If CheckBox2.Checked Then
            CheckBox4.Enabled = True
            CheckBox4.Checked = False
            CheckBox5.Enabled = True
            CheckBox5.Checked = False
            CheckBox6.Enabled = False
            CheckBox6.Checked = False
        End If

        If CheckBox2.Checked = False AndAlso CheckBox3.Checked = False AndAlso CheckBox1.Enabled = True Then
            CheckBox4.Enabled = False
            CheckBox4.Checked = False
            CheckBox5.Enabled = False
            CheckBox5.Checked = False
            CheckBox6.Enabled = False
            CheckBox6.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Mirrors CheckBox2_Click with the roles of hotfix and drivers swapped.
    ''' </summary>
    Private Sub CheckBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.Click
        If CheckBox3.Checked Then
            CheckBox4.Enabled = True
            CheckBox4.Checked = False
            CheckBox5.Enabled = True
            CheckBox5.Checked = False
            CheckBox6.Enabled = False
            CheckBox6.Checked = False
        End If

        If CheckBox3.Checked = False AndAlso CheckBox2.Checked = False AndAlso CheckBox1.Enabled = True Then
            CheckBox4.Enabled = False
            CheckBox4.Checked = False
            CheckBox5.Enabled = False
            CheckBox5.Checked = False
            CheckBox6.Enabled = False
            CheckBox6.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Commit and dispose exclude each other. ISO is offered only once one of them is chosen, so
    ''' the ISO step always follows an unmount in the same Start.
    ''' </summary>
    Private Sub CheckBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.Click
        If CheckBox4.Checked Then
            CheckBox5.Enabled = False
            CheckBox5.Checked = False
            CheckBox6.Enabled = True
            CheckBox6.Checked = False
        End If

        If CheckBox4.Checked = False Then
            CheckBox5.Enabled = True
            CheckBox5.Checked = False
            CheckBox6.Enabled = False
            CheckBox6.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Same rule as CheckBox4_Click, seen from the dispose side: choosing dispose locks out commit
    ''' and opens ISO.
    ''' </summary>
    Private Sub CheckBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.Click
        If CheckBox5.Checked Then
            CheckBox4.Enabled = False
            CheckBox4.Checked = False
            CheckBox6.Enabled = True
            CheckBox6.Checked = False
        End If
        If CheckBox5.Checked = False Then
            CheckBox4.Enabled = True
            CheckBox4.Checked = False
            CheckBox6.Enabled = False
            CheckBox6.Checked = False
        End If
    End Sub

End Class
