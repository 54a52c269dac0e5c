' Stand-in for the Windows tools that Vista-Tool drives: imagex, peimg and pkgmgr of the Windows AIK,
' expand and Cdimage. It is not the real tools: one program, installed under each tool's name, acts by
' the name it was started as and does that tool's work with Debian's wimlib-imagex, cabextract and
' genisoimage. Each call appends its command line to <name>.log beside it.
Module AikTools
    Dim tool_dir As String

    Function Main(ByVal args() As String) As Integer
        Dim exe As String = Reflection.Assembly.GetEntryAssembly().Location
        Dim name As String = Path.GetFileNameWithoutExtension(exe).ToLower()
        tool_dir = Path.GetDirectoryName(exe)
        File.AppendAllText(Path.Combine(tool_dir, name & ".log"), name & " " & String.Join(" ", args) & vbLf)

        Select Case name
            Case "imagex" : Return ImageX(args)
            Case "peimg" : Return PeImg(args)
            Case "pkgmgr" : Return PkgMgr(args)
            Case "expand" : Return Expand(args)
            Case "cdimage" : Return CdImage(args)
        End Select
        Console.Error.WriteLine("No tool is named " & name)
        Return 1
    End Function

    ' /MOUNTRW wim n folder applies image n into the folder and records which WIM and image it holds.
    ' /UNMOUNT [/COMMIT] folder writes the folder back as that image when committing, other images
    ' keeping their place, then empties the folder and drops the record.
    Function ImageX(ByVal args() As String) As Integer
        Dim records As String = Path.Combine(tool_dir, "imagex.mounts")
        Dim mounts As New List(Of String)
        If File.Exists(records) Then mounts.AddRange(File.ReadAllLines(records))
        Dim folder As String = Path.GetFullPath(args(args.Length - 1))
        Dim record As String = mounts.Find(Function(m) m.Split(vbTab(0))(0) = folder)

        If args(0).ToUpper() = "/MOUNTRW" Then
            Dim wim As String = FindPath(args(1))
            Dim rc As Integer = Run("wimlib-imagex", Nothing, "apply", wim, args(2), folder)
            If rc <> 0 Then Return rc
            mounts.Add(folder & vbTab & wim & vbTab & args(2))
        Else
            If record Is Nothing Then
                Console.Error.WriteLine("No image is mounted at " & folder)
                Return 1
            End If
            If args(1).ToUpper() = "/COMMIT" Then
                Dim image() As String = record.Split(vbTab(0))
                Dim commands As String = "delete --force --recursive /" & vbLf & "add """ & folder & """ /" & vbLf
                Dim rc As Integer = Run("wimlib-imagex", commands, "update", image(1), image(2))
                If rc <> 0 Then Return rc
            End If
            For Each d As String In Directory.GetDirectories(folder)
                Directory.Delete(d, True)
            Next
            For Each f As String In Directory.GetFiles(folder)
                File.Delete(f)
            Next
            mounts.Remove(record)
        End If
        File.WriteAllLines(records, mounts)
        Return 0
    End Function

    ' image /import=package.cab extracts the package into Windows/servicing/Packages/<name>, pending.
    ' /INSTALL=* image installs every pending package: its name goes into the image's installed.txt.
    Function PeImg(ByVal args() As String) As Integer
        If args(0).ToUpper().StartsWith("/INSTALL=") Then
            Dim packages As String = FindPath(args(1) & "/Windows/servicing/Packages")
            If Not Directory.Exists(packages) Then Return 0
            Dim list As String = Path.Combine(packages, "installed.txt")
            Dim installed As New List(Of String)
            If File.Exists(list) Then installed.AddRange(File.ReadAllLines(list))
            For Each d As String In Directory.GetDirectories(packages)
                If Not installed.Contains(Path.GetFileName(d)) Then installed.Add(Path.GetFileName(d))
            Next
            File.WriteAllLines(list, installed)
            Return 0
        End If

        Dim cab As String = args(1).Substring("/import=".Length)
        Dim target As String = FindPath(args(0) & "/Windows/servicing/Packages/" & Path.GetFileNameWithoutExtension(cab))
        Directory.CreateDirectory(target)
        Return Run("cabextract", Nothing, "-q", "-d", target, cab)
    End Function

    ' /o:image;windows /n:unattend.xml /l:log copies every folder holding an .inf under each <Path> of
    ' the unattend file into the image's driver store, and logs each driver added or path not found.
    Function PkgMgr(ByVal args() As String) As Integer
        Dim windows As String = "", unattend As String = "", log As String = ""
        For Each a As String In args
            If a.StartsWith("/o:") Then windows = a.Substring(3).Split(";"c)(1)
            If a.StartsWith("/n:") Then unattend = a.Substring(3)
            If a.StartsWith("/l:") Then log = a.Substring(3)
        Next
        Dim repository As String = FindPath(windows & "/System32/DriverStore/FileRepository")
        Dim lines As New List(Of String)

        Dim unattend_xml As New Xml.XmlDocument
        unattend_xml.Load(unattend)
        For Each node As Xml.XmlNode In unattend_xml.GetElementsByTagName("Path")
            Dim source As String = node.InnerText.Trim()
            If Not Directory.Exists(source) Then
                lines.Add("Path not found: " & source)
                Continue For
            End If
            For Each folder As String In {source}.Concat(Directory.GetDirectories(source, "*", SearchOption.AllDirectories))
                Dim files() As String = Directory.GetFiles(folder)
                If Not files.Any(Function(f) f.ToLower().EndsWith(".inf")) Then Continue For
                Dim target As String = Path.Combine(repository, Path.GetFileName(folder))
                Directory.CreateDirectory(target)
                For Each f As String In files
                    File.Copy(f, Path.Combine(target, Path.GetFileName(f)), True)
                Next
                lines.Add("Driver added: " & folder)
            Next
        Next
        File.AppendAllLines(log, lines)
        Return 0
    End Function

    ' folder/pattern destination extracts every cabinet matching the pattern into the destination.
    Function Expand(ByVal args() As String) As Integer
        Dim rc As Integer = 0
        For Each cab As String In Directory.GetFiles(Path.GetDirectoryName(args(0)), Path.GetFileName(args(0)))
            rc = Math.Max(rc, Run("cabextract", Nothing, "-q", "-d", args(1), cab))
        Next
        Return rc
    End Function

    ' [options] source image.iso builds the ISO: -l volume label, -b boot image (El Torito, no
    ' emulation, from the working folder), -u2 UDF, -h hidden files too; other options have no effect.
    Function CdImage(ByVal args() As String) As Integer
        Dim label As String = "CDROM", boot As String = "", udf As Boolean = False, hidden As Boolean = False
        Dim paths As New List(Of String)
        For Each a As String In args
            If a.StartsWith("-l") Then
                label = a.Substring(2)
            ElseIf a.StartsWith("-b") Then
                boot = a.Substring(2)
            ElseIf a = "-u2" Then
                udf = True
            ElseIf a = "-h" Then
                hidden = True
            ElseIf Not a.StartsWith("-") Then
                paths.Add(a)
            End If
        Next

        Dim options As New List(Of String) From {"-quiet", "-o", paths(1), "-V", label, "-J", "-r"}
        If udf Then options.Add("-udf")
        If Not hidden Then options.AddRange({"-m", ".*"})
        If boot <> "" Then options.AddRange({"-no-emul-boot", "-b", boot, "-hide", boot})
        options.AddRange({"-graft-points", paths(0)})
        If boot <> "" Then options.Add(boot & "=" & Path.GetFullPath(boot))
        Return Run("genisoimage", Nothing, options.ToArray())
    End Function

    ' Windows finds a file whatever the letter case of its name: each part of the path that exists in
    ' another case is taken as it stands on disk.
    Function FindPath(ByVal p As String) As String
        Dim found As String = If(p.StartsWith("/"), "/", Directory.GetCurrentDirectory())
        For Each part As String In p.Split("/"c)
            If part = "" Then Continue For
            Dim match As String = Nothing
            If Directory.Exists(found) Then
                match = Directory.GetFileSystemEntries(found).FirstOrDefault(Function(e) String.Equals(Path.GetFileName(e), part, StringComparison.OrdinalIgnoreCase))
            End If
            found = If(match, Path.Combine(found, part))
        Next
        Return found
    End Function

    Function Run(ByVal program As String, ByVal input As String, ByVal ParamArray args() As String) As Integer
        Dim proc As New Process
        proc.StartInfo.FileName = program
        proc.StartInfo.Arguments = String.Join(" ", args.Select(Function(a) """" & a & """"))
        proc.StartInfo.UseShellExecute = False
        proc.StartInfo.RedirectStandardInput = input IsNot Nothing
        proc.Start()
        If input IsNot Nothing Then
            proc.StandardInput.Write(input)
            proc.StandardInput.Close()
        End If
        proc.WaitForExit()
        Return proc.ExitCode
    End Function
End Module
