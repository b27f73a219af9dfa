''' <summary>
''' Drives frmAppExplorer through its own controls, against windows that each test opens itself,
''' with the user32 stand-in of stubs/ answering from the X server.
''' </summary>
Public Class FormTests

    ''' <summary>
    ''' Runs ten rounds of DoEvents with a 30 ms sleep after each, about 300 ms in all, so that
    ''' messages queued by Show, selection changes and clicks are handled before a test asserts on
    ''' the form.
    ''' </summary>
    Private Shared Sub Pump()
        For i As Integer = 1 To 10
            Application.DoEvents()
            Threading.Thread.Sleep(30)
        Next
    End Sub

    ''' <summary>
    ''' A visible window with one button, and a second window that it owns.
    ''' </summary>
    Private Shared Function OpenTarget(ByVal title As String) As Form
        Dim target As New Form With {.Text = title}
        target.Controls.Add(New Button With {.Text = "Press me", .Left = 10, .Top = 20})
        target.Show()
        ' Setting Owner makes this second form a window owned by the target, which the explorer's
        ' second list is expected to show after the target itself.
        Dim owned As New Form With {.Text = title & " owned", .Owner = target}
        owned.Show()
        Pump()
        Return target
    End Function

    Private Shared Function OpenExplorer() As frmAppExplorer
        Dim explorer As New frmAppExplorer
        explorer.Show()
        Pump()
        Return explorer
    End Function

    Private Shared Function Titles(ByVal list As ListBox) As List(Of String)
        ' Each entry is read through ToString, which for a TopLevelWindow item is its window text,
        ' so tests compare titles rather than handles.
        Return list.Items.Cast(Of Object).Select(Function(item) item.ToString).ToList
    End Function

    Private Shared Sub Choose(ByVal list As ListBox, ByVal title As String)
        ' IndexOf gives -1 for a title that is not listed, which clears the selection instead of
        ' failing here, and the later assertions then fail.
        list.SelectedIndex = Titles(list).IndexOf(title)
        Pump()
    End Sub

    ''' <summary>
    ''' Runs an action that shows a modal message box, closes the box from a timer, and returns
    ''' the message it showed.
    ''' </summary>
    Private Shared Function MessageShownBy(ByVal action As Action) As String
        Dim message As String = Nothing
        Using timer As New Timer With {.Interval = 200}
            ' The modal box runs its own message loop, so this tick handler still fires while
            ' action is blocked; if no box ever opens, message stays Nothing.
            AddHandler timer.Tick, Sub()
                                       For Each box As Form In Application.OpenForms
                                           If box.GetType.Name = "MessageBoxForm" Then
                                               ' The text is taken from a non-public property of
                                               ' the message box form through reflection, because
                                               ' the box exposes no public way to read it.
                                               message = CStr(box.GetType.GetProperty("UIAMessage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box, Nothing))
                                               timer.Stop()
                                               box.Close()
                                               Exit For
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return message
    End Function

    Private Shared Function Reports() As String()
        ' Tests take this list before and after an action and compare the two, so report files
        ' left in the directory by earlier runs do not confuse them.
        Return IO.Directory.GetFiles(Application.StartupPath, "AppExtract-*.XML")
    End Function

    <Fact>
    Public Sub TheProgramOpensItsWindowWithItsIcon()
        ' The assembly is started as its own process so its main window is a real top-level
        ' window; the loop below polls up to 150 times at 200 ms, about 30 seconds, for a window
        ' with that title.
        Dim program As Process = Process.Start(New ProcessStartInfo("mono", """" & GetType(frmAppExplorer).Assembly.Location & """") With {.UseShellExecute = False})
        Try
            Dim hwnd As Integer
            For i As Integer = 1 To 150
                hwnd = FindWindowEx(0, 0, Nothing, "BraleZo Application Explorer")
                If hwnd <> 0 Then Exit For
                Threading.Thread.Sleep(200)
            Next
            Assert.NotEqual(0, hwnd)
        Finally
            ' Kill sits in Finally so the process ends even when the window is never found.
            program.Kill()
        End Try
        Using explorer As New frmAppExplorer
            Assert.Equal(New Size(16, 16), explorer.Icon.Size)
        End Using
    End Sub

    <Fact>
    Public Sub TheFirstListShowsVisibleTitledTopLevelWindows()
        Using target As Form = OpenTarget("Listed at start"), hidden As New Form With {.Text = "Hidden window"}
            ' Showing and then hiding gives the form a handle while leaving it invisible, so it
            ' exists but must stay out of the list.
            hidden.Show()
            hidden.Hide()
            Using explorer As frmAppExplorer = OpenExplorer(), later As New Form With {.Text = "Listed on Refresh"}
                Assert.Contains("Listed at start", Titles(explorer.lstTopLevelApps))
                later.Show()
                Pump()
                explorer.btnRefresh.PerformClick()
                Dim listed As List(Of String) = Titles(explorer.lstTopLevelApps)
                Assert.Contains("Listed on Refresh", listed)
                Assert.DoesNotContain("Hidden window", listed)
                ' Press me is a child control of a listed window, so it must not be listed as a
                ' top-level window.
                Assert.DoesNotContain("Press me", listed)
                Assert.DoesNotContain("", listed)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingAnApplicationListsItAndTheWindowsItOwns()
        Using target As Form = OpenTarget("Application"), explorer As frmAppExplorer = OpenExplorer()
            Choose(explorer.lstTopLevelApps, "Application")
            Dim chosen As TopLevelWindow = CType(explorer.lstTopLevelApps.SelectedItem, TopLevelWindow)
            Assert.Equal("Application", explorer.lblWindowText.Text)
            Assert.Equal(CStr(chosen.windowHandle), explorer.lblHandle.Text)
            ' Order matters: the chosen application comes first, then the window it owns.
            Assert.Equal({"Application", "Application owned"}, Titles(explorer.lstAppWindows))
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingAWindowFillsTheGridWithItsControls()
        Using target As Form = OpenTarget("Explored"), explorer As frmAppExplorer = OpenExplorer()
            Dim button As Control = target.Controls(0)
            Choose(explorer.lstTopLevelApps, "Explored")
            Choose(explorer.lstAppWindows, "Explored")
            Assert.Equal("Explored", explorer.lblSubWindowText.Text)
            Assert.Equal(explorer.lblHandle.Text, explorer.lblSubHandle.Text)

            Dim rows As DataRowCollection = CType(explorer.grdComponents.DataSource, DataTable).Rows
            Dim row As DataRow = rows.Cast(Of DataRow).Single(Function(r) CStr(r("Text")) = "Press me")
            Dim corner As Point = button.PointToScreen(Point.Empty)
            Assert.Equal(CInt(target.Handle), row("hwndParent"))
            ' The button is a direct child of the target, and the scan records it at level 2 with
            ' the target as hwndParent.
            Assert.Equal(2, row("Level"))
            ' Position is compared in screen coordinates, matching the window rectangle the scan
            ' reads, so PointToScreen converts the button's top-left corner first.
            Assert.Equal({corner.X, corner.Y, button.Width, button.Height, 0}, {row("PosLeft"), row("PosTop"), row("Width"), row("Height"), row("InstanceID")})
            ' At least one row must name the button as its parent at level 3, showing that the
            ' scan goes below the button.
            Assert.Contains(rows.Cast(Of DataRow), Function(r) r("hwndParent").Equals(row("Hwnd")) And r("Level").Equals(3))
        End Using
    End Sub

    <Fact>
    Public Sub TheDepthBoxLimitsTheScanAndRejectsText()
        Using target As Form = OpenTarget("Limited"), explorer As frmAppExplorer = OpenExplorer()
            Choose(explorer.lstTopLevelApps, "Limited")
            explorer.txtNestedLevels.Text = "1"
            Choose(explorer.lstAppWindows, "Limited")
            ' With a depth of 1 every row must be at level 1, yet the table must not be empty.
            Assert.All(mdl_dtControls.Rows.Cast(Of DataRow), Sub(r) Assert.Equal(1, r("Level")))
            Assert.NotEmpty(mdl_dtControls.Rows)

            explorer.txtNestedLevels.Text = "many"
            ' Clearing the selection first makes the next assignment a real change, so the
            ' selection handler runs again.
            explorer.lstAppWindows.SelectedIndex = -1
            Dim message As String = MessageShownBy(Sub() explorer.lstAppWindows.SelectedIndex = 0)
            ' The expected text comes from Convert.ToInt16 on the same input, so the test does not
            ' depend on the runtime's exact wording.
            Assert.Equal(Assert.Throws(Of FormatException)(Function() Convert.ToInt16("many")).Message, message)
            Assert.Empty(mdl_dtControls.Rows)
            ' Refresh must show the same message, so it reads the depth box too.
            Assert.Equal(message, MessageShownBy(AddressOf explorer.btnRefresh.PerformClick))
        End Using
    End Sub

    <Fact>
    Public Sub SaveReportWritesTheGridAsXmlBesideAScreenshot()
        Using target As Form = OpenTarget("Reported"), explorer As frmAppExplorer = OpenExplorer()
            Choose(explorer.lstTopLevelApps, "Reported")
            Choose(explorer.lstAppWindows, "Reported")
            Dim before As String() = Reports()
            Assert.Equal("Report Saved", MessageShownBy(AddressOf explorer.btnSaveReport.PerformClick))

            Dim report As String = Reports().Except(before).Single
            ' The report is named AppExtract- plus the handle plus a stamp; with handle 1234 and
            ' file AppExtract-1234abc, the stamp is abc and the screenshot is Graba bc.jpg without
            ' the space, that is Grababc.jpg.
            Dim stamp As String = IO.Path.GetFileNameWithoutExtension(report).Substring(("AppExtract-" & explorer.lblSubHandle.Text).Length)
            Dim screenshot As String = IO.Path.Combine(Application.StartupPath, "Grab" & stamp & ".jpg")
            Try
                Assert.Contains("<Text>Press me</Text>", IO.File.ReadAllText(report))
                ' The bytes are read into memory first so the image file is not held open and can
                ' be deleted in Finally.
                Using saved As Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(screenshot)))
                    Assert.Equal(Imaging.ImageFormat.Jpeg, saved.RawFormat)
                End Using
            Finally
                ' Both files are deleted even on failure so later before-and-after comparisons
                ' start clean.
                IO.File.Delete(report)
                IO.File.Delete(screenshot)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SaveReportWithoutAnApplicationAsksForOne()
        Using explorer As frmAppExplorer = OpenExplorer()
            Dim before As String() = Reports()
            Assert.Equal("Select an Application to report on", MessageShownBy(AddressOf explorer.btnSaveReport.PerformClick))
            ' No report file may be written when no application is chosen.
            Assert.Equal(before, Reports())
        End Using
    End Sub

    <Fact>
    Public Sub GetChildWindowsReturnsTheChildControls()
        Using target As Form = OpenTarget("Parent")
            Assert.Contains(target.Controls(0).Handle, frmAppExplorer.GetChildWindows(CInt(target.Handle)))
        End Using
    End Sub

    <Fact>
    Public Sub TrimNullCutsAtTheFirstNull()
        Using explorer As New frmAppExplorer
            ' Text after the first Chr(0) is dropped, and text without one comes back unchanged.
            Assert.Equal("abc", explorer.TrimNull("abc" & Chr(0) & "xx"))
            Assert.Equal("abc", explorer.TrimNull("abc"))
        End Using
    End Sub

End Class
