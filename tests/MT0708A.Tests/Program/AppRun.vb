''' <summary>
''' Runs the built program as its own process, as a user does, in a copy of its folder under the
''' test's X display, and drives it with xdotool.
''' </summary>
Public Class AppRun
    Implements IDisposable

    Public ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "mt0708a-" & Guid.NewGuid().ToString("N"))
    Public Process As Process
    Public Shared ReadOnly Shift_JIS As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")

    Public Sub New()
        Dim cfg As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c))
        Dim built As String = IO.Path.Combine(TestDb.RepoRoot(), "src", "bin", cfg.Parent.Name, cfg.Name)
        For Each f As String In IO.Directory.GetFiles(built, "*", IO.SearchOption.AllDirectories)
            Dim target As String = Folder & f.Substring(built.Length)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(target))
            IO.File.Copy(f, target)
        Next
        ' Each run starts from the shipped settings and writes its screen definition anew.
        IO.File.Copy(IO.Path.Combine(TestDb.RepoRoot(), "src", "INI", "初期設定.Xml"), SettingsFile, True)
        IO.File.Delete(DefinitionFile)
        TestDb.LoadSample()
    End Sub

    Public ReadOnly Property SettingsFile As String
        Get
            Return IO.Path.Combine(Folder, "INI", "初期設定.Xml")
        End Get
    End Property

    Public ReadOnly Property DefinitionFile As String
        Get
            Return IO.Path.Combine(Folder, "INI", "MT0708A_棚卸合計表.Xml")
        End Get
    End Property

    ''' <summary>Sets one element of the settings file, as a user editing it would.</summary>
    Public Sub SetSetting(ByVal name As String, ByVal value As String)
        Dim doc As New Xml.XmlDocument
        doc.Load(SettingsFile)
        doc.DocumentElement(name).InnerText = value
        Using w As New IO.StreamWriter(SettingsFile, False, Shift_JIS)
            doc.Save(w)
        End Using
    End Sub

    Public Function Setting(ByVal name As String) As String
        Dim doc As New Xml.XmlDocument
        doc.Load(SettingsFile)
        Return doc.DocumentElement(name).InnerText
    End Function

    Private Shared mprcWM As Process

    ''' <summary>
    ''' Starts the program and waits for the range form. A user's desktop has a window manager,
    ''' and Mono hands the keyboard back after a dialog only with one, so one runs on the display.
    ''' </summary>
    Public Function Start(Optional ByVal window As String = "MT0708A棚卸合計表") As String
        If mprcWM Is Nothing Then
            mprcWM = Diagnostics.Process.Start(New ProcessStartInfo("openbox") With {.UseShellExecute = False})
            Threading.Thread.Sleep(1000)
        End If
        Dim psi As New ProcessStartInfo("mono", "MT0708A.exe") With {.WorkingDirectory = Folder, .UseShellExecute = False}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Process = Diagnostics.Process.Start(psi)
        If window Is Nothing Then Return Nothing
        Return WaitWindow(window)
    End Function

    ''' <summary>
    ''' The id of the first visible window whose name holds the text, or Nothing after the timeout.
    ''' Mono's WM_NAME is mangled for Japanese, so the names are read with getwindowname.
    ''' </summary>
    Public Function FindWindow(ByVal name As String, Optional ByVal seconds As Integer = 20, Optional ByVal exact As Boolean = False) As String
        Dim limit As Date = Now.AddSeconds(seconds)
        Do
            For Each id As String In Xdo("search --onlyvisible --name .").Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                Dim strName As String = Xdo("getwindowname " & id).TrimEnd(ControlChars.Lf)
                If strName = name OrElse (Not exact AndAlso strName.Contains(name)) Then
                    Threading.Thread.Sleep(700)
                    Return id
                End If
            Next
            Threading.Thread.Sleep(300)
        Loop While Now < limit
        Return Nothing
    End Function

    Public Function WaitWindow(ByVal name As String, Optional ByVal seconds As Integer = 30, Optional ByVal exact As Boolean = False) As String
        Dim id As String = FindWindow(name, seconds, exact)
        Assert.True(id IsNot Nothing, "no window " & name)
        Return id
    End Function

    ''' <summary>
    ''' Focuses the window and sends it keys, e.g. "F5", "shift+F1", "Return". Mono misses a Shift
    ''' that comes with the key in one event, so Shift is held down around it.
    ''' </summary>
    Public Sub Key(ByVal window As String, ByVal ParamArray keys() As String)
        Xdo("windowactivate --sync " & window)
        For Each k As String In keys
            If k.StartsWith("shift+") Then
                Xdo("keydown shift")
                Threading.Thread.Sleep(300)
                Xdo("key " & k.Substring(6))
                Threading.Thread.Sleep(300)
                Xdo("keyup shift")
            Else
                Xdo("key " & k)
            End If
            Threading.Thread.Sleep(300)
        Next
    End Sub

    Public Sub Type(ByVal window As String, ByVal text As String)
        Xdo("windowactivate --sync " & window)
        Xdo("type --delay 40 " & Quote(text))
        Threading.Thread.Sleep(300)
    End Sub

    ''' <summary>Replaces the text of the focused box, then leaves it with Tab unless leave is False.</summary>
    Public Sub Fill(ByVal window As String, ByVal text As String, Optional ByVal leave As Boolean = True)
        Key(window, "End")
        Xdo("key --repeat 15 BackSpace")
        Type(window, text)
        If leave Then Key(window, "Tab")
    End Sub

    ''' <summary>Clicks at a point of the window's client area.</summary>
    Public Sub Click(ByVal window As String, ByVal x As Integer, ByVal y As Integer)
        Xdo("mousemove --window " & window & " " & x & " " & y & " click 1")
        Threading.Thread.Sleep(1000)
    End Sub

    ''' <summary>Chooses a file in the save dialog of that title: the full path, then Enter.</summary>
    Public Sub SaveAs(ByVal title As String, ByVal file As String)
        Dim dialog As String = WaitWindow(title, exact:=True)
        Key(dialog, "ctrl+a")
        Type(dialog, file)
        Key(dialog, "Return")
    End Sub

    Public Function WaitFile(ByVal file As String, Optional ByVal seconds As Integer = 30) As Boolean
        Dim limit As Date = Now.AddSeconds(seconds)
        Do Until IO.File.Exists(file) AndAlso New IO.FileInfo(file).Length > 0
            If Now > limit Then Return False
            Threading.Thread.Sleep(300)
        Loop
        Threading.Thread.Sleep(1000)
        Return True
    End Function

    ''' <summary>True when the program ends by itself in time, and ends well (exit code 0).</summary>
    Public Function WaitExit(Optional ByVal seconds As Integer = 20) As Boolean
        Return Process.WaitForExit(seconds * 1000) AndAlso Process.ExitCode = 0
    End Function

    Public Shared Function Xdo(ByVal args As String) As String
        Return Run("xdotool", args)
    End Function

    Public Shared Function Run(ByVal file As String, ByVal args As String) As String
        Dim psi As New ProcessStartInfo(file, args) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Diagnostics.Process.Start(psi)
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output
        End Using
    End Function

    Private Shared Function Quote(ByVal s As String) As String
        Return """" & s & """"
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Process IsNot Nothing AndAlso Not Process.HasExited Then Process.Kill()
        Try
            IO.Directory.Delete(Folder, True)
        Catch
        End Try
    End Sub

End Class
