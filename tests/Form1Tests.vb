' Each test drives Form1 as a user would, in a home folder laid out as run.sh lays it out: Bin/ with
' DRIVERS.XML and the stand-ins, ProgramFiles and windir pointing at the stand-ins (run.sh exports
' them). Message boxes and the folder dialog are answered from a timer while they are open.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Every test instance works under its own folder in the temp directory, named by a fresh GUID
    ''' without hyphens, so no test sees another's files; Dispose removes the whole tree.
    ''' </summary>
    ReadOnly root As String = Path.Combine(Path.GetTempPath(), "vista-tool-" & Guid.NewGuid().ToString("N"))
    ReadOnly home As String = root & "/home"
    ''' <summary>
    ''' The peimg tool appends each command line it is started with to this log beside itself;
    ''' PeimgCalls reads it back.
    ''' </summary>
    ReadOnly peimgLog As String = Environ("ProgramFiles") & "/Windows AIK/Tools/PETools/peimg.log"
    ReadOnly messages As New List(Of String)
    ''' <summary>
    ''' A WinForms timer ticks on the UI thread, and a modal dialog keeps pumping messages, so a
    ''' dialog opened inside PerformClick or Show is still answered while the test's call waits for
    ''' it to close.
    ''' </summary>
    ReadOnly answerer As New Timer With {.Interval = 100}
    ''' <summary>
    ''' The button text AnswerDialogs clicks in any open form that is not a message box; "Cancel"
    ''' makes the folder dialog report a cancel.
    ''' </summary>
    Dim dialogAnswer As String = "OK"
    ''' <summary>
    ''' Open replaces this field and Dispose disposes only the last form, so a test that reopens
    ''' disposes the earlier form itself first.
    ''' </summary>
    Dim form As Vista_Tool.Form1

    Sub New()
        Directory.CreateDirectory(home & "/Bin")
        ' Every file in the Bin folder beside the test assembly, DRIVERS.XML among them, is copied
        ' into home/Bin, where the form is expected to find it once Open makes home the current
        ' directory.
        For Each f As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Bin"))
            File.Copy(f, home & "/Bin/" & Path.GetFileName(f))
        Next
        ' Calls left in the log by earlier tests would otherwise count in PeimgCalls.
        File.Delete(peimgLog)
        AddHandler answerer.Tick, AddressOf AnswerDialogs
        ' The timer runs before any form opens, so a message box shown while the form starts up is
        ' answered too.
        answerer.Start()
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        answerer.Dispose()
        If form IsNot Nothing Then form.Dispose()
        ' Open made home the current directory; moving out of root first keeps the current
        ' directory from lying inside the tree deleted next.
        Directory.SetCurrentDirectory(Path.GetTempPath())
        Directory.Delete(root, True)
    End Sub

    <Fact>
    Sub StartUp_WithoutWindowsAik_SaysSoAndCloses()
        Dim windir As String = Environ("windir")
        ' windir points at the test root, which holds none of the tools, for the whole of startup.
        Environment.SetEnvironmentVariable("windir", root)
        Try
            Open()
        Finally
            ' Restored in Finally so later tests see the real value even when Open throws.
            Environment.SetEnvironmentVariable("windir", windir)
        End Try
        Assert.Equal({"Windows AIK is not Installed !!"}, messages)
        Assert.False(form.Visible)
    End Sub

    <Fact>
    Sub StartUp_FillsTheLabelsFromTheIni_AndFindsAMountedImage()
        Dim dvd As String = Folder("dvd"), mount As String = Folder("mount"), iso As String = Folder("iso")
        ' A Windows folder in the mount folder is what this test expects the form to take as an
        ' image already mounted.
        Directory.CreateDirectory(mount & "/Windows")
        Open("path_vistadvd=" & dvd, "path_mount=" & mount, "path_hotfix=" & root & "/missing",
             "path_drivers=" & Folder("with space"), "path_iso=" & iso, "imagenr_default=2")

        ' The hotfix path that was never created and the drivers path whose name holds a space
        ' both show as "?"; existing paths without spaces show as written.
        Assert.Equal({dvd, mount, "?", "?", iso}, {form.Label_vistadvd.Text, form.Label_mount.Text, form.Label_hotfix.Text, form.Label_drivers.Text, form.Label_iso.Text})
        Assert.Equal("2", form.ComboBox1.SelectedItem)
        ' No ini line sets this box; the test expects this default.
        Assert.Equal("Integrate 1,Install 1", form.ComboBox2.SelectedItem)
        Assert.Equal("Already Mounted", form.Label_wait.Text)
        Assert.Equal("2 3 4 5", EnabledBoxes())
        Assert.False(form.ComboBox1.Enabled)
    End Sub

    <Fact>
    Sub ChangeButtons_TakeThePickedFolder_RefuseSpaces_AndKeepTheLabelOnCancel()
        Dim picked As String = Folder("picked")
        Open()
        form.FolderBrowserDialog1.SelectedPath = picked
        ' The timer clicks OK in the folder dialog, so the form takes SelectedPath.
        form.Button_mount.PerformClick()
        Assert.Equal(picked, form.Label_mount.Text)

        form.FolderBrowserDialog1.SelectedPath = Folder("with space")
        form.Button_mount.PerformClick()
        Assert.Equal({"Please select a path without spaces"}, messages)
        Assert.Equal(picked, form.Label_mount.Text)

        ' With Cancel the label must keep the earlier pick even though SelectedPath now names
        ' another folder.
        dialogAnswer = "Cancel"
        form.FolderBrowserDialog1.SelectedPath = Folder("other")
        form.Button_mount.PerformClick()
        Assert.Equal(picked, form.Label_mount.Text)
    End Sub

    <Fact>
    Sub StepBoxes_FollowTheClickRules_BeforeAndAfterAMount()
        Open()
        ' With nothing mounted only mounting (1) and making the ISO (6) are offered.
        Assert.Equal("1 6", EnabledBoxes())
        ClickBoxes(form.CheckBox1)
        Assert.Equal("1 2 3", EnabledBoxes())
        Assert.False(form.ComboBox1.Enabled)
        ClickBoxes(form.CheckBox2)
        Assert.Equal("1 2 3 4 5", EnabledBoxes())
        ' Ticking 4 is expected to disable 5 and bring back 6; unticking 4 and ticking 5 at 278
        ' swaps them.
        ClickBoxes(form.CheckBox4)
        Assert.Equal("1 2 3 4 6", EnabledBoxes())
        ClickBoxes(form.CheckBox4, form.CheckBox5)
        Assert.Equal("1 2 3 5 6", EnabledBoxes())
        ' Unticking the last Integrate box withdraws both unmount boxes and also clears 5.
        ClickBoxes(form.CheckBox2)
        Assert.Equal("1 2 3", EnabledBoxes())
        Assert.False(form.CheckBox5.Checked)
        ClickBoxes(form.CheckBox1)
        Assert.Equal("1 6", EnabledBoxes())
        Assert.True(form.ComboBox1.Enabled)

        ' Mounted before: unticking both Integrate boxes keeps the unmount boxes.
        Dim mount As String = Folder("mount")
        Directory.CreateDirectory(mount & "/Windows")
        form.Dispose()
        Open("path_mount=" & mount)
        ' Box 2 is ticked, then unticked.
        ClickBoxes(form.CheckBox2, form.CheckBox2)
        Assert.Equal("2 3 4 5", EnabledBoxes())
    End Sub

    <Fact>
    Sub Start_SavesTheSettings_EvenWhenMountStopsForWantOfAnImageNumber()
        Dim dvd As String = MakeDvd(), mount As String = Folder("mount")
        Open("path_vistadvd=" & dvd, "path_mount=" & mount)
        ClickBoxes(form.CheckBox1)
        form.Button_start.PerformClick()

        Assert.Equal({"Please select the Image number"}, messages)
        ' Unset paths are expected to be saved as "?" and an unchosen image number as an empty
        ' value, in this order.
        Assert.Equal({"path_vistadvd=" & dvd, "path_mount=" & mount, "path_hotfix=?", "path_drivers=?", "path_iso=?", "imagenr_default="},
                     File.ReadAllLines(home & "/Bin/Vista-Tool.ini"))
        ' Nothing was applied, so the mount folder stays empty.
        Assert.Empty(Directory.GetFileSystemEntries(mount))
    End Sub

    <Fact>
    Sub Mount_AppliesTheChosenImage()
        Dim dvd As String = MakeDvd(), mount As String = Folder("mount")
        Open("path_vistadvd=" & dvd, "path_mount=" & mount, "imagenr_default=2")
        ClickBoxes(form.CheckBox1)
        form.Button_start.PerformClick()

        Assert.Equal({mount & "/Windows/image2.txt"}, Directory.GetFiles(mount & "/Windows"))
        Assert.Equal("2 3 4 5", EnabledBoxes())
    End Sub

    <Fact>
    Sub Hotfixes_AreImportedAndInstalled_InEitherMode()
        Dim mount As String = Folder("mount"), hotfix As String = MakeHotfixes()
        Directory.CreateDirectory(mount & "/Windows")
        Open("path_mount=" & mount, "path_hotfix=" & hotfix)
        ClickBoxes(form.CheckBox2)
        form.Button_start.PerformClick()

        Dim packages As String = mount & "/Windows/servicing/Packages"
        ' Sorted because the peimg tool writes installed.txt in Directory.GetDirectories order,
        ' which is not fixed.
        Assert.Equal({"Windows6.0-KB1-x86", "Windows6.0-KB2-x86", "Windows6.0-KB3-x86"}, File.ReadAllLines(packages & "/installed.txt").OrderBy(Function(p) p))
        Assert.True(File.Exists(packages & "/Windows6.0-KB1-x86/kb1.mum"))
        ' Expected to remain: both .msu files and the loose KB2 and KB3 cabs; the KB1 cab taken
        ' out of its .msu and the Temp1 folder with its KB8 cab are gone.
        Assert.Equal({"Windows6.0-KB1-x86.msu", "Windows6.0-KB2-x86.cab", "Windows6.0-KB3-x86.cab", "Windows6.0-KB3-x86.msu"},
                     Directory.GetFileSystemEntries(hotfix).Select(AddressOf Path.GetFileName).OrderBy(Function(p) p))
        ' Only the folders the test made are left in root, so nothing unpacked along the way stays
        ' outside hotfix.
        Assert.Equal({"cabs", "home", "hotfix", "mount"}, Directory.GetFileSystemEntries(root).Select(AddressOf Path.GetFileName).OrderBy(Function(p) p))
        ' "Integrate 1,Install 1" expects each import to be followed by its own install.
        Assert.Equal({"import", "install", "import", "install", "import", "install"}, PeimgCalls())

        File.Delete(peimgLog)
        form.ComboBox2.SelectedItem = "Integrate All, Install All"
        ClickBoxes(form.CheckBox2)
        form.Button_start.PerformClick()
        ' In this mode all three imports come first and a single install follows, which marks
        ' every pending package folder at once.
        Assert.Equal({"import", "import", "import", "install"}, PeimgCalls())
    End Sub

    <Fact>
    Sub Drivers_AreIntegrated_AndAMissingTemplateStopsStart()
        Dim mount As String = Folder("mount"), drivers As String = Folder("drivers")
        Directory.CreateDirectory(mount & "/Windows")
        Directory.CreateDirectory(drivers & "/net")
        File.WriteAllText(drivers & "/net/net.inf", "")
        Dim template As String = File.ReadAllText(home & "/Bin/DRIVERS.XML")
        ' Without the template the form is expected to refuse driver integration.
        File.Delete(home & "/Bin/DRIVERS.XML")
        Open("path_mount=" & mount, "path_drivers=" & drivers)
        ClickBoxes(form.CheckBox3, form.CheckBox5)
        form.Button_start.PerformClick()

        Assert.Equal({"Error in Path Bin, cannot find Drivers.xml, no Drivers are Integrated !!!"}, messages)
        Assert.True(Directory.Exists(mount & "/Windows"))
        ' Box 5 stays ticked and the Windows folder stays, so the stop came before any unmount.
        Assert.True(form.CheckBox5.Checked)

        File.WriteAllText(home & "/Bin/DRIVERS.XML", template)
        ClickBoxes(form.CheckBox5)
        form.Button_start.PerformClick()
        Assert.True(File.Exists(mount & "/Windows/System32/DriverStore/FileRepository/net/net.inf"))
        ' The pkgmgr tool writes one "Driver added" line per folder holding an .inf, here the net
        ' folder alone.
        Assert.Equal({"Driver added: " & drivers & "/net"}, File.ReadAllLines(home & "/Driverlog"))
        ' The template must not be left behind in the drivers folder.
        Assert.False(File.Exists(drivers & "/DRIVERS.XML"))
    End Sub

    <Fact>
    Sub Unmount_CommitWritesTheImageBack_DisposeLeavesTheWim()
        Dim dvd As String = MakeDvd(), mount As String = Folder("mount")
        Dim wim As String = dvd & "/sources/install.wim"
        Open("path_vistadvd=" & dvd, "path_mount=" & mount, "imagenr_default=2")
        ClickBoxes(form.CheckBox1)
        form.Button_start.PerformClick()
        File.WriteAllText(mount & "/Windows/committed.txt", "")
        ClickBoxes(form.CheckBox4)
        ' Box 4 commits: the imagex tool replaces the recorded image with the folder's contents
        ' through wimlib-imagex update.
        form.Button_start.PerformClick()

        Assert.Contains("/Windows/committed.txt", Run("wimlib-imagex", "dir " & wim & " 2"))
        ' Image 1 lists exactly its original three entries, so the commit touched image 2 only.
        Assert.Equal("/" & vbLf & "/Windows" & vbLf & "/Windows/image1.txt" & vbLf, Run("wimlib-imagex", "dir " & wim & " 1"))
        Assert.Empty(Directory.GetFileSystemEntries(mount))
        Assert.Equal("1 6", EnabledBoxes())
        Assert.True(form.ComboBox1.Enabled)

        Dim committed() As Byte = File.ReadAllBytes(wim)
        ClickBoxes(form.CheckBox1)
        form.Button_start.PerformClick()
        File.WriteAllText(mount & "/Windows/disposed.txt", "")
        ClickBoxes(form.CheckBox5)
        form.Button_start.PerformClick()
        ' Box 5 unmounts without /COMMIT, so the imagex tool skips the update and the WIM bytes
        ' match those saved after the commit.
        Assert.Equal(committed, File.ReadAllBytes(wim))
        Assert.Empty(Directory.GetFileSystemEntries(mount))
        Assert.Equal("1 6", EnabledBoxes())
    End Sub

    <Fact>
    Sub MakeIso_ReplacesTheIsoWithABootableOneOfTheDvdFolder()
        Dim dvd As String = Folder("dvd"), iso As String = Folder("iso")
        Directory.CreateDirectory(dvd & "/SOURCES")
        File.WriteAllText(dvd & "/SOURCES/INSTALL.WIM", "wim")
        ' An earlier ISO of the same name that the new build must replace.
        File.WriteAllText(iso & "/Vista-DVD.ISO", "an earlier one")
        Open("path_vistadvd=" & dvd, "path_iso=" & iso)
        ClickBoxes(form.CheckBox6)
        form.Button_start.PerformClick()

        ' isoinfo -d prints the volume descriptor: the label and any El Torito boot record.
        Dim description As String = Run("isoinfo", "-d -i " & iso & "/Vista-DVD.ISO")
        Assert.Contains("Volume id: LRMCFRE_EN_DVD", description)
        Assert.Contains("El Torito", description)
        ' isoinfo -f lists ISO 9660 names with their ";1" version suffix.
        Assert.Contains("/SOURCES/INSTALL.WIM;1", Run("isoinfo", "-f -i " & iso & "/Vista-DVD.ISO"))
    End Sub

    ' Form1 started in the home folder, with Bin/Vista-Tool.ini holding the given lines.
    Sub Open(ParamArray ini() As String)
        ' With no lines an existing ini is left as it is; a fresh home has none.
        If ini.Length > 0 Then File.WriteAllLines(home & "/Bin/Vista-Tool.ini", ini)
        ' The test writes the ini at home/Bin and expects the form to read it from there.
        Directory.SetCurrentDirectory(home)
        form = New Vista_Tool.Form1
        form.Show()
    End Sub

    ' A click as a user makes it: the box toggles, then its Click handler runs.
    Shared Sub ClickBoxes(ParamArray boxes() As CheckBox)
        For Each box As CheckBox In boxes
            ' OnClick is protected and reached by reflection; for an AutoCheck box it flips
            ' Checked, then raises Click.
            GetType(CheckBox).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
        Next
    End Sub

    ' The numbers of the step boxes that are enabled, as "1 6".
    Function EnabledBoxes() As String
        Dim boxes() As CheckBox = {form.CheckBox1, form.CheckBox2, form.CheckBox3, form.CheckBox4, form.CheckBox5, form.CheckBox6}
        ' Box n sits at index n - 1; for example, only boxes 1 and 6 enabled gives "1 6".
        Return String.Join(" ", Enumerable.Range(1, 6).Where(Function(n) boxes(n - 1).Enabled))
    End Function

    Function PeimgCalls() As IEnumerable(Of String)
        ' A logged line holding "/import=" counts as an import; any other line counts as an
        ' install.
        Return File.ReadAllLines(peimgLog).Select(Function(l) If(l.Contains("/import="), "import", "install"))
    End Function

    ' A message box is closed and its text kept; the folder dialog is answered with dialogAnswer.
    Sub AnswerDialogs(sender As Object, e As EventArgs)
        ' ToList copies the collection, because closing a form while enumerating OpenForms would
        ' change it.
        For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
            If open Is form Then Continue For
            ' Any form whose type has a private msgbox_text field is taken as a message box.
            Dim text As FieldInfo = open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                messages.Add(CStr(text.GetValue(open)))
                open.Close()
            Else
                ' First throws if the form has no button with that text.
                open.Controls.OfType(Of Button).First(Function(b) b.Text = dialogAnswer).PerformClick()
            End If
        Next
    End Sub

    Function Folder(name As String) As String
        ' CreateDirectory succeeds on an existing folder and FullName is absolute, so the same
        ' name always gives the same path.
        Return Directory.CreateDirectory(root & "/" & name).FullName
    End Function

    ' A DVD folder whose sources/install.wim holds two images, image n with Windows/image<n>.txt.
    Function MakeDvd() As String
        Dim dvd As String = Folder("dvd")
        Directory.CreateDirectory(dvd & "/sources")
        For n As Integer = 1 To 2
            Directory.CreateDirectory(root & "/image" & n & "/Windows")
            File.WriteAllText(root & "/image" & n & "/Windows/image" & n & ".txt", "image " & n)
            ' capture creates the WIM with image 1; append adds image 2, named image<n>. The exit
            ' code is ignored.
            Run("wimlib-imagex", If(n = 1, "capture ", "append ") & root & "/image" & n & " " & dvd & "/sources/install.wim image" & n)
        Next
        Return dvd
    End Function

    ' A hotfix folder with two .msu files, each holding its KB cab and WSUSSCAN.cab, a loose KB2 cab,
    ' and a loose cab named like the one in the second .msu; Temp1 and Temp2 hold leftovers of an
    ' interrupted run.
    Function MakeHotfixes() As String
        Dim hotfix As String = Folder("hotfix"), cabs As String = Folder("cabs")
        For Each n As Integer In {1, 2, 3}
            File.WriteAllText(cabs & "/kb" & n & ".mum", "")
            ' gcab -c packs the named files, found in the working folder cabs, into a new cabinet.
            Run("gcab", "-c Windows6.0-KB" & n & "-x86.cab kb" & n & ".mum", cabs)
        Next
        File.WriteAllText(cabs & "/scan.xml", "")
        Run("gcab", "-c WSUSSCAN.cab scan.xml", cabs)
        ' An .msu here is a cabinet holding the KB cab and WSUSSCAN.cab.
        Run("gcab", "-c " & hotfix & "/Windows6.0-KB1-x86.msu Windows6.0-KB1-x86.cab WSUSSCAN.cab", cabs)
        Run("gcab", "-c " & hotfix & "/Windows6.0-KB3-x86.msu Windows6.0-KB3-x86.cab WSUSSCAN.cab", cabs)
        File.Copy(cabs & "/Windows6.0-KB2-x86.cab", hotfix & "/Windows6.0-KB2-x86.cab")
        File.Copy(cabs & "/Windows6.0-KB3-x86.cab", hotfix & "/Windows6.0-KB3-x86.cab")
        Directory.CreateDirectory(hotfix & "/Temp1")
        ' The KB1 cabinet under another KB number, inside Temp1.
        File.Copy(cabs & "/Windows6.0-KB1-x86.cab", hotfix & "/Temp1/Windows6.0-KB8-x86.cab")
        Return hotfix
    End Function

    Shared Function Run(program As String, arguments As String, Optional folder As String = Nothing) As String
        Dim proc As New Process
        proc.StartInfo = New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = folder}
        proc.Start()
        ' Standard output is read to the end before waiting, so a full pipe can't block the child;
        ' the exit code is ignored.
        Dim output As String = proc.StandardOutput.ReadToEnd()
        proc.WaitForExit()
        Return output
    End Function
End Class
