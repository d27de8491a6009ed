''' <summary>
''' Each job of the program as a user runs it: the built program in its own process, driven by keys.
''' </summary>
Public Class ProgramTests

    ''' <summary>
    ''' This is the range form's window name. The failure tests use it to check that the form never
    ''' stayed open.
    ''' </summary>
    Private Const Title As String = "MT0708A棚卸合計表"

    ''' <summary>The CSV the program writes, line by line.</summary>
    Private Shared Function Csv(ByVal app As AppRun, ByVal window As String, ByVal file As String) As String()
        ' F8 opens the CSV save dialog. The full path is typed there, and the helper waits until
        ' the file exists and is non-empty before reading it back as Shift_JIS lines.
        app.Key(window, "F8")
        app.SaveAs("棚卸合計表ＣＳＶ書出し", file)
        Assert.True(app.WaitFile(file), "no CSV")
        Return IO.File.ReadAllLines(file, AppRun.Shift_JIS)
    End Function

    <Fact>
    Public Sub StartWritesTheScreenDefinitionAndShowsTheRangeForm()
        Using app As New AppRun
            app.Start()
            ' Start has waited for the range form, and AppRun deletes the definition file
            ' beforehand, so this file was written by this run. Its store row ends in 0001, which
            ' PickListAndMakerGrouping rewrites.
            Dim definition As String = IO.File.ReadAllText(app.DefinitionFile, AppRun.Shift_JIS)
            Assert.Contains("棚 卸 合 計 表", definition)
            Assert.Contains("<Xml店舗>Dummy,    店舗*:     ,0001,", definition)
        End Using
    End Sub

    <Fact>
    Public Sub F5ShowsTheReport()
        Using app As New AppRun
            app.Key(app.Start(), "F5")
            ' The report window's name has the title characters spaced apart.
            app.WaitWindow("MT0708A 棚 卸 合 計 表")
        End Using
    End Sub

    <Fact>
    Public Sub F6PrintsOnTheDefaultPrinter()
        ' The test expects the default printer to leave its output in $HOME/PDF. It counts the
        ' files there first, then polls for up to 60 seconds for one more.
        Dim spool As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        IO.Directory.CreateDirectory(spool)
        Dim before As Integer = IO.Directory.GetFiles(spool).Length
        Using app As New AppRun
            app.Key(app.Start(), "F6")
            Dim limit As Date = Now.AddSeconds(60)
            Do Until IO.Directory.GetFiles(spool).Length > before OrElse Now > limit
                Threading.Thread.Sleep(500)
            Loop
            Assert.True(IO.Directory.GetFiles(spool).Length > before, "nothing printed")
        End Using
    End Sub

    <Fact>
    Public Sub F7WritesThePdf()
        Using app As New AppRun
            Dim file As String = IO.Path.Combine(app.Folder, "out.pdf")
            app.Key(app.Start(), "F7")
            app.SaveAs("棚卸合計表ＰＤＦ書出し", file)
            Assert.True(app.WaitFile(file), "no PDF")
            ' With "-" as the output, pdftotext writes the text to standard output, which Run
            ' returns.
            Dim text As String = AppRun.Run("pdftotext", file & " -")
            Assert.Contains("本店", text)
            Assert.Contains("店舗計", text)
            ' 52,200 is the last column of the first CSV data row (52200), formatted with a
            ' thousands separator.
            Assert.Contains("52,200", text)
        End Using
    End Sub

    ''' <summary>下代表示 0 leaves the cost cells empty.</summary>
    <Fact>
    Public Sub F8WritesTheCsvWithAndWithoutCosts()
        ' Each setting gets its own AppRun, because the setting is changed in the file before the
        ' program starts and reads it.
        For Each cost As String In {"1", "0"}
            Using app As New AppRun
                app.SetSetting("Xml下代表示", cost)
                Dim lines() As String = Csv(app, app.Start(), IO.Path.Combine(app.Folder, "out.csv"))
                Assert.Equal("棚卸合計表(MT0708A)", lines(0))
                Assert.StartsWith("店舗,店舗名称,部門,部門名称,買取商品_数量,", lines(2))
                Assert.Equal(11, lines.Length)
                If cost = "1" Then
                    ' Columns come in triples of quantity, cost and price: 10, 12000, 29000 and 4,
                    ' 10000, 23200. The last triple is their sum: 14 = 10 + 4, 22000 = 12000 +
                    ' 10000, 52200 = 29000 + 23200.
                    Assert.Equal("1,本店,10,衣料,10,12000,29000,4,10000,23200,14,22000,52200,", lines(3))
                Else
                    Assert.Equal("1,本店,10,衣料,10,,29000,4,,23200,14,,52200,", lines(3))
                End If
            End Using
        Next
    End Sub

    ''' <summary>A store pick list (Flag 10) with store 2 ticked, grouped by maker.</summary>
    <Fact>
    Public Sub PickListAndMakerGrouping()
        Using app As New AppRun
            ' The first run only writes the definition file. F1 must end the program with exit
            ' code 0 before the file is edited.
            app.Key(app.Start(), "F1")
            Assert.True(app.WaitExit())
            Dim definition As String = IO.File.ReadAllText(app.DefinitionFile, AppRun.Shift_JIS)
            ' Changing 0001 to 0010 gives the store item flag 10, turning its range boxes into a
            ' pick-list button.
            IO.File.WriteAllText(app.DefinitionFile, definition.Replace("店舗*:     ,0001,", "店舗*:     ,0010,"), AppRun.Shift_JIS)

            Dim window As String = app.Start()
            ' The click at (240, 120) must land on the store pick-list button for the 店舗選択 window
            ' to open.
            app.Click(window, 240, 120)
            ' Down moves to the second store, space ticks it and Return confirms, so only store 2
            ' is chosen.
            app.Key(app.WaitWindow("店舗選択"), "Down", "space", "Return")
            app.Click(window, 480, 530)
            Dim lines() As String = Csv(app, window, IO.Path.Combine(app.Folder, "out.csv"))
            Assert.StartsWith("店舗,店舗名称,メーカー,メーカー名称,", lines(2))
            ' Every row is store 2, one per maker. The first row's totals are 8 + 2 = 10, 8800 +
            ' 7000 = 15800 and 23200 + 15600 = 38800.
            Assert.Equal({"2,駅前店,100,あおばメーカー,8,8800,23200,2,7000,15600,10,15800,38800,",
                          "2,駅前店,200,さくら製作所,9,23400,50400,0,0,0,9,23400,50400,",
                          "2,駅前店,300,みどり食品,9,2520,5850,0,0,0,9,2520,5850,"}, lines.Skip(3).ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' A From above its To, still in the box when F8 comes, blocks output with message 17; a range
    ''' with no rows shows message 15; F3 puts every range back, so the CSV holds every store.
    ''' </summary>
    <Fact>
    Public Sub InputErrorNoDataAndF3()
        Using app As New AppRun
            Dim window As String = app.Start()
            app.Fill(window, "5")
            ' leave:=False keeps the cursor in the To box, so the From-above-To check has to
            ' happen on F8 rather than on leaving.
            app.Fill(window, "4", leave:=False)
            app.Key(window, "F8")
            app.WaitWindow("入力内容に誤りがあります。", exact:=True)
            ' The short 2-second wait only confirms that no save dialog opened.
            Assert.Null(app.FindWindow("棚卸合計表ＣＳＶ書出し", 2, exact:=True))

            app.Key(window, "F3")
            app.Fill(window, "5")
            app.Fill(window, "5")
            app.Key(window, "F8")
            ' The no-data message's window is named just MT0708A. Return closes it before the
            ' check that no save dialog followed.
            app.Key(app.WaitWindow("MT0708A", exact:=True), "Return")
            Assert.Null(app.FindWindow("棚卸合計表ＣＳＶ書出し", 3, exact:=True))

            app.Key(window, "F3")
            Dim lines() As String = Csv(app, window, IO.Path.Combine(app.Folder, "out.csv"))
            ' The distinct first fields must be exactly 1, 2 and 3, in that order.
            Assert.Equal({"1", "2", "3"}, lines.Skip(3).Select(Function(l) l.Split(","c)(0)).Distinct().ToArray())
        End Using
    End Sub

    ''' <summary>Shift+F1 changes the staff number, and F1 ends the program and keeps it.</summary>
    <Fact>
    Public Sub StaffChangeIsSavedOnF1()
        Using app As New AppRun
            Dim window As String = app.Start()
            app.Key(window, "shift+F1")
            Dim dialog As String = app.WaitWindow("担当者", exact:=True)
            app.Type(dialog, "42")
            app.Key(dialog, "Return")
            app.Key(window, "F1")
            Assert.True(app.WaitExit())
            ' The number typed as 42 is kept padded to five digits.
            Assert.Equal("00042", app.Setting("Xml担当者"))
        End Using
    End Sub

    <Fact>
    Public Sub SettingsDialogKeepsThePrinter()
        Using app As New AppRun
            Dim window As String = app.Start()
            app.Key(window, "shift+F5")
            app.Key(app.WaitWindow("MT0708A 設定"), "Return")
            app.Key(window, "F1")
            Assert.True(app.WaitExit())
            Dim definition As String = IO.File.ReadAllText(app.DefinitionFile, AppRun.Shift_JIS)
            Assert.Contains("<Xmlプリンター>" & New Drawing.Printing.PrinterSettings().PrinterName & "</Xmlプリンター>", definition)
        End Using
    End Sub

    ''' <summary>A missing settings file and a database that is down each end the program after a message.</summary>
    <Fact>
    Public Sub MissingSettingsOrDatabaseEndsTheProgram()
        For Each broken As Action(Of AppRun) In {
                Sub(app As AppRun) IO.File.Delete(app.SettingsFile),
                Sub(app As AppRun) app.SetSetting("Xmlオラクル", "Data Source=localhost:1/mt0708a;User Id=mt0708a;Password=mt0708a")}
            Using app As New AppRun
                broken(app)
                ' Start(Nothing) does not wait for the range form, since in these cases it should
                ' never appear.
                app.Start(Nothing)
                app.Key(app.WaitWindow("MT0708A", exact:=True), "Return")
                Assert.True(app.WaitExit())
                Assert.Null(app.FindWindow(Title, 1))
            End Using
        Next
    End Sub

    ''' <summary>
    ''' A definition file that can't be read gives message 90 instead of the range form, and the
    ''' program ends after it.
    ''' </summary>
    <Fact>
    Public Sub BrokenScreenDefinitionGivesMessage90()
        Using app As New AppRun
            ' The XML is well formed but holds only a single broken item. The program must still
            ' show the message, then end with exit code 0.
            IO.File.WriteAllText(app.DefinitionFile, "<XmlData><Xml店舗>broken</Xml店舗></XmlData>", AppRun.Shift_JIS)
            app.Start(Nothing)
            app.Key(app.WaitWindow("MT0708A", exact:=True), "Return")
            Assert.True(app.WaitExit())
            Assert.Null(app.FindWindow(Title, 1))
        End Using
    End Sub

End Class
