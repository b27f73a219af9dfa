Imports System.Runtime.InteropServices

Public Class frmAppExplorer

    'Declare a delegate for user-defined callback
    Delegate Function EnumWindowProcess(ByVal Handle As IntPtr, _
    ByVal Parameter As IntPtr) As Boolean


    Private Declare Function EnumChildWindows Lib "user32" (ByVal WindowHandle As IntPtr, _
    ByVal Callback As EnumWindowProcess, ByVal lParam As IntPtr) As Boolean


    Public Shared Function GetChildWindows(ByVal ParentHandle As Integer) As IntPtr()
        Dim Result As New List(Of IntPtr)
        ' The GCHandle lets the native callback get this list back from a plain IntPtr.
        ' EnumChildWindows makes its callbacks before it returns, so the handle is only needed for
        ' the length of that call.
        Dim ListHandle As GCHandle = GCHandle.Alloc(Result)
        Try
            EnumChildWindows(ParentHandle, AddressOf EnumWindow, GCHandle.ToIntPtr(ListHandle))
        Finally
            ' This runs in Finally so the handle is released even if a callback throws during
            ' enumeration.
            If ListHandle.IsAllocated Then ListHandle.Free()
        End Try
        Return Result.ToArray
    End Function

    Private Shared Function EnumWindow(ByVal Handle As IntPtr, ByVal Parameter As IntPtr) As Boolean
        Dim ListHandle As GCHandle = GCHandle.FromIntPtr(Parameter)
        Dim List As List(Of IntPtr) = CType(ListHandle.Target, List(Of IntPtr))
        If List Is Nothing Then Throw New Exception("GCHandle Target could not be cast as List(Of IntPtr)")
        List.Add(Handle)
        'Return true to continue enumerating
        Return True
    End Function


    Private Sub subExploreWindow(ByVal pHwnd As Integer)
        Dim Child As Long
        Dim prevHwnd As Long
        Dim lngResult As Long

        Do
            Child = FindWindowEx(pHwnd, prevHwnd, "Edit", vbNullString)
            If Child = 0 Then
                Exit Do
            End If
            prevHwnd = Child
            lngResult = GetWindowLong(prevHwnd, GWL_ID)
        Loop

    End Sub


    Private level As Integer
    Public Function TrimNull(ByVal startstr As String) As String
        Dim pos As Integer
        ' InStr is 1-based and returns 0 when there is no NUL. For "abc" & Chr(0) & "xyz", pos is
        ' 4 and the result is "abc".
        pos = InStr(startstr, Chr$(0))
        If pos Then
            TrimNull = Strings.Left(startstr, pos - 1)
        Else
            TrimNull = startstr
        End If
    End Function


    Private Sub frmAppExplorer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The control table must exist before any enumeration adds rows. Errors during load
            ' are swallowed, so the form still opens with an empty list.
            subCreateFieldTable()
            FindWindowLike(0, False)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub lstTopLevelApps_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstTopLevelApps.SelectedIndexChanged
        Try
            Dim topLevel As TopLevelWindow
            Dim cdl As New ctrlDetails
            topLevel = CType(lstTopLevelApps.SelectedItem, TopLevelWindow)
            If topLevel Is Nothing Then Exit Sub
            lblHandle.Text = topLevel.windowHandle
            lblClass.Text = topLevel.ClassName
            lblWindowText.Text = topLevel.ToString
            ' The table is cleared first so rows from a previously selected window do not stay in
            ' the grid.
            mdl_dtControls.Clear()
            FindWindowLike(topLevel.windowHandle, True)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub


    Private Function GetChildWindowHandles(ByVal ParentWindowHandle As IntPtr) As ArrayList
        Dim WindowHandles As New ArrayList
        Dim WindowHandle As IntPtr

        WindowHandle = GetChildWindowHandle(ParentWindowHandle)

        ' This walks only the direct children, sibling by sibling through GW_HWNDNEXT. It stops
        ' when GetWindow returns zero.
        Do While Not WindowHandle.Equals(IntPtr.Zero)
            WindowHandles.Add(WindowHandle)
            WindowHandle = GetNextWindowHandle(WindowHandle)
        Loop

        Return WindowHandles
    End Function
    Private Function GetWindowHandles(ByVal ParentWindowHandle As System.IntPtr) As ArrayList
        Dim WindowHandles As New ArrayList
        Dim WindowHandle As IntPtr

        WindowHandle = GetChildWindowHandle(ParentWindowHandle)

        Do While Not WindowHandle.Equals(IntPtr.Zero)
            WindowHandles.Add(WindowHandle)
            WindowHandle = GetNextWindowHandle(WindowHandle)
        Loop

        Return WindowHandles
    End Function

    Private Function GetChildWindowHandle(ByVal ParentWindowHandle As System.IntPtr) As System.IntPtr
        '
        ' The following API works in a analogues way as GetNextWindow API, but only
        ' in the subset of windows whose parent is the parent window specified
        ' by ParentWindowHandle
        '
        GetChildWindowHandle = New IntPtr(GetWindow(ParentWindowHandle.ToInt32, GW_CHILD))
    End Function

    Private Function GetNextWindowHandle(ByVal CurrentWindowhandle As System.IntPtr) As System.IntPtr

        '
        ' The following API can be used to walk all the windows in Microsoft Windows
        '
        GetNextWindowHandle = New IntPtr(GetWindow(CurrentWindowhandle.ToInt32, GW_HWNDNEXT))

    End Function
    Private Sub GetTopWindows()
        Dim lHwnd As Integer
        Dim lHwndLast As Integer
        Dim sBuffer As String
        Dim lLen As Integer

        sBuffer = Space(255)

        Try
            lstTopLevelApps.Items.Clear()
            '
            ' This function retrieves the handle to a desktop window. 
            ' The desktop window covers the entire screen. The desktop window is the area on top of which other windows are painted.
            ' A window is a child window if it has the WS_CHILD style and has a parent window. The parent of a child window is the window
            ' that is identified by the hWndParent parameter of the CreateWindow or CreateWindowEx function.
            lHwnd = GetDesktopWindow()
            Do While lHwnd <> 0
                GetWindowText(lHwnd, sBuffer, lLen)
                sBuffer = Strings.Left(sBuffer, lLen)
                lstTopLevelApps.Items.Add(New TopLevelWindow(sBuffer, lHwnd, ""))
                lHwndLast = lHwnd
                '
                ' This function retrieves the handle to the next or previous window in the Z order. 
                ' The next window is below the specified window; the previous window is above.
                '
                lHwnd = GetNextWindowHandle(lHwndLast)
            Loop

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Function FindWindowLike(ByVal hWndStart As Integer, ByVal blnComponent As Boolean) As Integer

        'This procedure can be used recursively to iterate through a window,
        'its child windows, their child windows, and so on. Pass in a value of
        'zero for hWndStart to find and dump all top windows applications, or
        'pass in a specific window handle to recursively dump a specific window.
        Dim hWndChild As Integer
        Dim lLen As Long
        Dim sBuffer As String
        Dim ID, intWidth, intHeight, intLeft, intTop As Integer
        Dim strText As String
        Dim strClassname As String
        Dim Class_Name As String

        'if hWndStart is zero, we'll start with the desktop and recursively
        'iterate through all top windows, and their child windows and so on.
        If hWndStart = 0 Then
            lstTopLevelApps.Items.Clear()
        End If
        strText = ""
        Class_Name = ""
        ' level is one shared field that counts nesting depth across the recursive calls. Below
        ' 140 levels a call enumerates its children; deeper calls return at once, which bounds the
        ' recursion on deep window trees. Each increment is matched by the decrement after the
        ' loop, so level is back to its entry value when a call returns.
        If level < 140 Then
            If level = 0 Then
                ' Only the outermost call with a zero handle starts from the desktop window.
                If hWndStart = 0 Then
                    level = 0
                    hWndStart = GetDesktopWindow()
                End If
            End If
            level = level + 1
            hWndChild = GetWindow(hWndStart, GW_CHILD)

            Do Until hWndChild = 0
                ' Recurse before reading this child's text and class, so its descendants' rows are
                ' added to the table ahead of its own row.
                FindWindowLike(hWndChild, blnComponent)
                sBuffer = Space(255)
                lLen = GetWindowText(hWndChild, sBuffer, 255)
                sBuffer = Strings.Left(sBuffer, lLen)
                strClassname = Space(255)
                lLen = GetClassName(hWndChild, strClassname, 255)
                strClassname = Strings.Left(strClassname, lLen)
                If blnComponent = False Then
                    If IsWindowVisible(hWndChild) Then
                        ' Level 1 means a direct child of the desktop, that is, a top-level
                        ' window. Windows with an empty title are left out of the list.
                        If level = 1 And sBuffer <> "" Then
                            lstTopLevelApps.Items.Add(New TopLevelWindow(sBuffer, hWndChild, strClassname))
                        End If
                    End If
                Else
                    GetControlInfo(hWndChild, ID, Class_Name, intLeft, intTop, intWidth, intHeight, strText)
                    subSaveControlDetails(hWndStart, hWndChild, ID, Class_Name, intLeft, intTop, intWidth, intHeight, level, strText)
                End If
                hWndChild = GetWindow(hWndChild, GW_HWNDNEXT)
            Loop
            level = level - 1
        End If
    End Function

    Private Sub subSaveControlDetails(ByRef intHwndParent As Integer, ByVal intHwndControl As Integer, ByVal intInstanceID As Integer, ByVal strClassName As String, ByVal intPosLeft As Integer, ByVal intPosTop As Integer, ByVal intWidth As Integer, ByVal intHeight As Integer, ByVal intLevel As Integer, ByVal strText As String)
        'save control details in dataset
        Try
            Dim drRow As DataRow
            drRow = mdl_dtControls.NewRow

            drRow.Item("hwndParent") = intHwndParent
            drRow.Item("Hwnd") = intHwndControl
            drRow.Item("ClassName") = strClassName
            drRow.Item("PosLeft") = intPosLeft
            drRow.Item("PosTop") = intPosTop
            drRow.Item("Width") = intWidth
            drRow.Item("Height") = intHeight
            drRow.Item("Level") = intLevel
            drRow.Item("Text") = strText
            drRow.Item("InstanceID") = intInstanceID
            mdl_dtControls.Rows.Add(drRow)

            ' The grid is rebound and its columns resized after every row, so it shows the rows as
            ' they are added.
            grdComponents.DataSource = mdl_dsApp.Tables("Controls")
            grdComponents.AutoResizeColumns()
        Catch ex As Exception
            MsgBox(Err.Description)
        End Try
    End Sub


    Private Sub btnSaveReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveReport.Click
        Dim intHandle As Integer
        Dim strFileNm As String
        ' TryParse leaves intHandle at 0 when the label is empty or not a number, so the report
        ' goes to the prompt below instead.
        Integer.TryParse(lblHandle.Text, intHandle)
        If intHandle <> 0 Then
            ' The target is brought to the front and given a chance to repaint. This form is then
            ' minimized so it does not cover the target while the screenshot is taken.
            SetForegroundWindow(intHandle)
            Application.DoEvents()
            Me.WindowState = FormWindowState.Minimized

            Dim strDateMark As String
            ' The same stamp names both the JPEG and the XML file, so a report and its screenshot
            ' can be matched. The format gives 12 digits, two each for day, month, year, hour,
            ' minute and second.
            strDateMark = Format(Now, "ddMMyyHHmmss")
            System.Windows.Forms.Application.DoEvents()
            subSaveScreenImage(intHandle, strDateMark)
            Me.WindowState = FormWindowState.Normal
            ' The report is written next to the executable, beside the matching Grab image.
            strFileNm = System.Windows.Forms.Application.StartupPath & "\AppExtract" & strDateMark & ".XML"
            mdl_dtControls.WriteXml(strFileNm, True)
        Else
            MsgBox("Select Ann Application to report on", vbExclamation)
        End If
    End Sub

    Private Sub subSaveScreenImage(ByVal hwndWindow As Integer, ByVal strDateMark As String)
        Dim strFileNm As String

        Dim oScreencapture As New ScreenShot.ScreenCapture

        strFileNm = System.Windows.Forms.Application.StartupPath & "\Grab" & strDateMark & ".jpg"
        oScreencapture.CaptureWindowToFile(hwndWindow, strFileNm, Imaging.ImageFormat.Jpeg)
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        FindWindowLike(0, False)

    End Sub

End Class
