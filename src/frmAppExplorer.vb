Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic

''' <summary>
''' The form lists top-level windows, then the windows owned by the chosen one, then the controls
''' inside a chosen window. It keeps control details in mdl_dtControls, which feeds the grid and the
''' XML report.
''' </summary>
Public Class frmAppExplorer


    Private Declare Function EnumChildWindows Lib "user32" (ByVal WindowHandle As IntPtr, ByVal Callback As EnumWindowProcess, ByVal lParam As IntPtr) As Boolean
    Delegate Function EnumWindowProcess(ByVal Handle As IntPtr, ByVal Parameter As IntPtr) As Boolean

    ''' <summary>
    ''' The result list is wrapped in a GCHandle so that it can travel as a plain IntPtr to
    ''' EnumWindow, which recovers it with GCHandle.FromIntPtr. The handle is freed in Finally so
    ''' the list is not held after the call, even when the call throws.
    ''' </summary>
    Public Shared Function GetChildWindows(ByVal ParentHandle As Integer) As IntPtr()

        Dim ReturnList As New List(Of IntPtr)
        Dim ListHandle As GCHandle = GCHandle.Alloc(ReturnList)
        Try
            EnumChildWindows(CType(ParentHandle, IntPtr), AddressOf EnumWindow, GCHandle.ToIntPtr(ListHandle))
        Finally
            If ListHandle.IsAllocated Then ListHandle.Free()

        End Try

        Return ReturnList.ToArray

    End Function

    ''' <summary>
    ''' This callback appends each handle to the list hidden behind Parameter. Returning True asks
    ''' the enumeration to continue with the next window.
    ''' </summary>
    Private Shared Function EnumWindow(ByVal Handle As IntPtr, ByVal Parameter As IntPtr) As Boolean

        Dim ListHandle As GCHandle = GCHandle.FromIntPtr(Parameter)

        Dim ListObject As List(Of IntPtr) = CType(ListHandle.Target, List(Of IntPtr))
        If ListObject Is Nothing Then
            Throw New Exception("GCHandle Target could not be cast as List(Of IntPtr)")
        End If

        ListObject.Add(Handle)

        Return True

    End Function

    ''' <summary>
    ''' FindWindowEx is called with the previous match as the starting point, so each pass returns
    ''' the next child of class "Edit" after it. The loop ends when the call returns 0.
    ''' </summary>
    Private Sub subExploreWindow(ByVal pHwnd As Integer)
        Dim lngResult As Long
        Dim prevHwnd As Long
        Dim nextHwnd As Long
        Do
            nextHwnd = FindWindowEx(pHwnd, CInt(prevHwnd), "Edit", vbNullString)
            If nextHwnd = 0 Then
                Exit Do
            End If
            prevHwnd = nextHwnd
            lngResult = GetWindowLong(CInt(prevHwnd), GWL_ID)
        Loop
    End Sub
    ''' <summary>
    ''' This keeps only the text before the first Chr(0). For example, "abc" &amp; Chr(0) &amp; "xx"
    ''' has its null at position 4, so the result is "abc". A string with no null comes back
    ''' unchanged.
    ''' </summary>
    Public Function TrimNull(ByVal startstr As String) As String
        Dim position As Integer
        position = InStr(startstr, Chr(0))
        If position Then
            TrimNull = VB.Left(startstr, position - 1)
            Exit Function
        End If
        TrimNull = startstr
    End Function
    ''' <summary>
    ''' The controls table is built before the first scan because later row saves need its columns.
    ''' Any error in either step is swallowed, which can leave the list empty.
    ''' </summary>
    Private Sub frmAppExplorer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            subCreateFieldTable()
            FindWindowLike(0, False)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The handler resets the control table and the owned-window list for the newly chosen
    ''' application. The main window itself is added first, so it can also be picked for a control
    ''' scan. The guard on Nothing covers the case where the selection is cleared rather than set.
    ''' </summary>
    Private Sub lstTopLevelApps_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstTopLevelApps.SelectedIndexChanged
        Try
            Dim SelectedApp As TopLevelWindow
            Dim strClassName As String
            Dim strWindowText As String
            SelectedApp = CType(lstTopLevelApps.SelectedItem, TopLevelWindow)
            If SelectedApp Is Nothing Then Exit Sub

            Dim wSelect As ctrlDetails
            lblHandle.Text = SelectedApp.windowHandle
            strClassName = SelectedApp.ClassName
            lblClass.Text = strClassName
            strWindowText = SelectedApp.ToString
            lblWindowText.Text = strWindowText
            mdl_dtControls.Clear()
            ctrWindows = 0
            lstAppWindows.Items.Clear()
            lstAppWindows.Items.Add(New TopLevelWindow(strWindowText, SelectedApp.windowHandle, strClassName))
            ' This lists the other visible, titled windows owned by the chosen window.
            FindWindowLikeWithText(SelectedApp.windowHandle, False)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' This walks only one level: the first child from GW_CHILD, then its siblings through
    ''' GW_HWNDNEXT, in z-order. A window with no children gives an empty list.
    ''' </summary>
    Private Function GetChildWindowHandles(ByVal ParentWindowHandle As IntPtr) As Collections.ArrayList

        Dim ReturnList As New Collections.ArrayList
        Dim hwnd As IntPtr = GetChildWindowHandle(ParentWindowHandle)
        While Not hwnd.Equals(IntPtr.Zero)
            ReturnList.Add(hwnd)
            hwnd = GetNextWindowHandle(hwnd)
        End While
        Return ReturnList

    End Function
    Private Function GetWindowHandles(ByVal ParentWindowHandle As IntPtr) As Collections.ArrayList

        Dim ReturnList As New Collections.ArrayList
        Dim hwnd As IntPtr = GetChildWindowHandle(ParentWindowHandle)
        While Not hwnd.Equals(IntPtr.Zero)
            ReturnList.Add(hwnd)
            hwnd = GetNextWindowHandle(hwnd)
        End While
        Return ReturnList

    End Function
    Private Function GetChildWindowHandle(ByVal ParentWindowHandle As IntPtr) As IntPtr
        Return GetWindow(ParentWindowHandle, GW_CHILD)
    End Function
    Private Function GetNextWindowHandle(ByVal CurrentWindowhandle As IntPtr) As IntPtr
        Return GetWindow(CurrentWindowhandle, GW_HWNDNEXT)
    End Function
    Private Sub GetTopWindows()
        Dim hWnd As Integer
        Dim PrevHwnd As Integer
        Dim lngRet As Integer
        Dim sString As String
        sString = Space(255)
        Try
            lstTopLevelApps.Items.Clear()
            hWnd = GetDesktopWindow()
            Do Until hWnd = 0
                GetWindowText(hWnd, sString, lngRet)
                sString = VB.Left(sString, lngRet)
                lstTopLevelApps.Items.Add(New TopLevelWindow(sString, hWnd, ""))
                PrevHwnd = hWnd
                hWnd = GetNextWindowHandle(PrevHwnd)
            Loop
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' level is the current recursion depth of FindWindowLike, shared across calls. It is raised on
    ''' entry and lowered on exit, so it is back to 0 after a top-level call returns normally.
    ''' </summary>
    Private level As Integer
    Private ctrWindows As Integer
    ''' <summary>
    ''' In list mode (blnComponent False) only direct children of the desktop are shown, because of
    ''' the level = 1 test. In component mode every descendant down to the depth limit becomes a
    ''' row. The row records the immediate parent and the depth relative to the start window.
    ''' </summary>
    Private Function FindWindowLike(ByVal hWndStart As Integer, ByVal blnComponent As Boolean) As Integer
        'Walks the child windows recursively, adding visible titled top level windows
        'to the listbox or saving the details of each control.

        Dim hWnd As Integer, strBuffer As String, lngLen As Long

        Dim ClientWindowText As String
        Dim wClassName As String
        Dim wControl As Integer
        Dim wPosLeft As Integer
        Dim wPosTop As Integer
        Dim wWidth As Integer
        Dim wHeight As Integer

        If hWndStart = 0 Then
            lstTopLevelApps.Items.Clear()
        End If

        wClassName = ""
        ClientWindowText = ""

        ' txtNestedLevels sets the depth limit, and non-numeric text makes Convert.ToInt16 throw.
        ' With a value of 2, the start window's children are read at level 1 and its grandchildren
        ' at level 2. The call made for a grandchild then finds 2 < 2 false and goes no deeper.
        If level < Convert.ToInt16(txtNestedLevels.Text) Then

            If level = 0 Then
                ' A start handle of 0 means a scan from the desktop window, but only on an
                ' outermost call, where level is still 0.
                If hWndStart = 0 Then
                    level = 0
                    hWndStart = GetDesktopWindow()
                End If
            End If
            level = level + 1
            hWnd = GetWindow(hWndStart, GW_CHILD)
            Do While hWnd <> 0

                ' The recursion runs before this window's own text is read. A window's descendants
                ' are therefore saved before the window itself.
                FindWindowLike(hWnd, blnComponent)

                strBuffer = Space(255) 'Save 255 spaces in the string.
                ' GetWindowText returns the number of characters copied, and this trims the
                ' 255-space buffer to exactly that length.
                lngLen = GetWindowText(hWnd, strBuffer, 255) ' Retrieve the name of the window
                strBuffer = VB.Left(strBuffer, lngLen)     'Reduce extra spaces, leaving window title in the string.

                Dim ClassName As String
                ClassName = Space(255)
                lngLen = GetClassName(hWnd, ClassName, 255)
                ClassName = VB.Left(ClassName, lngLen)

                If blnComponent = False Then

                    If IsWindowVisible(hWnd) <> 0 Then

                        If level = 1 And strBuffer <> "" Then

                            lstTopLevelApps.Items.Add(New TopLevelWindow(strBuffer, hWnd, ClassName))

                        End If
                    End If
                Else

                    ' GetControlInfo fills the class, position, size, text and instance values
                    ' through its arguments. They are then stored with hWndStart as the parent and
                    ' the current level as the depth.
                    GetControlInfo(hWnd, wControl, wClassName, wPosLeft, wPosTop, wWidth, wHeight, ClientWindowText)
                    subSaveControlDetails(hWndStart, hWnd, wControl, wClassName, wPosLeft, wPosTop, wWidth, wHeight, level, ClientWindowText)

                End If

                hWnd = GetWindow(hWnd, GW_HWNDNEXT)
            Loop
            level = level - 1
        End If

    End Function
    ''' <summary>
    ''' This scans the siblings of hWndStart, starting from GW_HWNDFIRST, and keeps those whose
    ''' owner (GW_OWNER) is hWndStart. The result is the windows that the chosen application owns,
    ''' such as dialogs, rather than its child controls. Component mode adds nothing here.
    ''' </summary>
    Private Function FindWindowLikeWithText(ByVal hWndStart As Integer, ByVal blnComponent As Boolean) As Integer


        Dim hWnd As Integer
        Dim hwndParent As Integer
        Dim strBuffer As String
        Dim lngLen As Long

        Dim ClientWindowText As String
        Dim wClassName As String
        Dim wControl As Integer

        Dim wPosLeft As Integer
        Dim wPosTop As Integer
        Dim wWidth As Integer
        Dim wHeight As Integer

        wClassName = ""
        ClientWindowText = ""

        hWnd = GetWindow(hWndStart, GW_HWNDFIRST)

        Do While hWnd <> 0
            hwndParent = GetWindow(hWnd, GW_OWNER)

            If hwndParent = hWndStart Then    'Restrict search to startup window only

                strBuffer = Space(255) 'Save 255 spaces in the string.
                lngLen = GetWindowText(hWnd, strBuffer, 255) ' Retrieve the name of the window
                strBuffer = VB.Left(strBuffer, lngLen)     'Reduce extra spaces, leaving window title in the string.

                Dim ClassName As String
                ClassName = Space(255)
                lngLen = GetClassName(hWnd, ClassName, 255)
                ClassName = VB.Left(ClassName, lngLen)

                If blnComponent = False Then

                    If IsWindowVisible(hWnd) <> 0 Then

                        If strBuffer <> "" Then

                            lstAppWindows.Items.Add(New TopLevelWindow(strBuffer, hWnd, ClassName))

                        End If
                    End If
                Else


                End If

            End If

            hWnd = GetWindow(hWnd, GW_HWNDNEXT)
        Loop

    End Function
    ''' <summary>
    ''' Each call adds one row to mdl_dtControls. Every column named here must exist in that table,
    ''' or Item throws and the catch shows the error text. The grid is rebound and its columns
    ''' resized after every row.
    ''' </summary>
    Private Sub subSaveControlDetails( _
                                            ByRef intHwndParent As Integer, _
                                            ByVal intHwndControl As Integer, _
                                            ByVal intInstanceID As Integer, _
                                            ByVal strClassName As String, _
                                            ByVal intPosLeft As Integer, _
                                            ByVal intPosTop As Integer, _
                                            ByVal intWidth As Integer, _
                                            ByVal intHeight As Integer, _
                                            ByVal intLevel As Integer, _
                                            ByVal strText As String)
        'Saves details of controls in memory

        Try


            Dim drNew As DataRow
            drNew = mdl_dtControls.NewRow

            drNew.Item("hwndParent") = intHwndParent
            drNew.Item("Hwnd") = intHwndControl
            drNew.Item("ClassName") = strClassName
            drNew.Item("PosLeft") = intPosLeft
            drNew.Item("PosTop") = intPosTop
            drNew.Item("Width") = intWidth
            drNew.Item("Height") = intHeight
            drNew.Item("Level") = intLevel
            drNew.Item("Text") = strText
            drNew.Item("InstanceID") = intInstanceID

            mdl_dtControls.Rows.Add(drNew)

            grdComponents.DataSource = mdl_dsApp.Tables("Controls")
            grdComponents.AutoResizeColumns()
        Catch ex As Exception
            MsgBox(Err.Description)
        End Try
    End Sub

    Private Sub btnSaveReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveReport.Click

        Dim intHandle As Integer
        Dim strXMLFilePath As String
        Dim strDateMarkString As String
        Dim strSubHandle As String

        ' If the text does not parse, intHandle stays 0 and the user is asked to select an
        ' application instead.
        Integer.TryParse(lblHandle.Text, intHandle)

        ' The file name takes this text from lblSubHandle, the handle of the window picked in
        ' lstAppWindows, which may be empty.
        strSubHandle = lblSubHandle.Text
        '
        'Assemble Document Name
        '

        If intHandle <> 0 Then

            ' The order matters for the screenshot. The target is brought to the front, pending
            ' messages are processed, and this form is minimized so it does not cover the target.
            ' Only then is the image taken, after which the form is restored.
            SetForegroundWindow(intHandle)
            System.Windows.Forms.Application.DoEvents()

            Me.WindowState = FormWindowState.Minimized

            ' This gives twelve digits: two each for day, month, year, hour, minute and second.
            ' The same stamp goes into both the image name and the XML name, so the two files can
            ' be paired.
            strDateMarkString = Format(Now(), "ddMMyyHHmmss")
            System.Windows.Forms.Application.DoEvents()
            subSaveScreenImage(intHandle, strDateMarkString)

            Me.WindowState = FormWindowState.Normal

            strXMLFilePath = Application.StartupPath & "\AppExtract-" & strSubHandle & strDateMarkString & ".XML"

            ' The rows from the last control scan are written as XML. If no window was scanned
            ' since the table was cleared, the report has no rows.
            mdl_dtControls.WriteXml(strXMLFilePath, True)

            MsgBox("Report Saved", MsgBoxStyle.Information)
        Else
            MsgBox("Select an Application to report on", MsgBoxStyle.Exclamation)
        End If

    End Sub
    ''' <summary>
    ''' The image is saved as a JPEG in the application's startup folder. Its name is "Grab"
    ''' followed by the date mark.
    ''' </summary>
    Private Sub subSaveScreenImage(ByVal hwndWindow As Integer, ByVal strDateMark As String)

        Dim sc As New ScreenShot.ScreenCapture
        Dim strImageSaveAs As String
        strImageSaveAs = Application.StartupPath & "\Grab" & strDateMark & ".jpg"
        sc.CaptureWindowToFile(CType(hwndWindow, IntPtr), strImageSaveAs, System.Drawing.Imaging.ImageFormat.Jpeg)

    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        ' A bad nested-level value raises its error here, and the message box shows it.
        Try
            FindWindowLike(0, False)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The control table is emptied before the scan, so it only ever holds the controls of the last
    ''' chosen window. The scan starts at this window's handle with level assumed to be 0, so its
    ''' direct children are stored at Level 1.
    ''' </summary>
    Private Sub lstAppWindows_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAppWindows.SelectedIndexChanged
        Try
            Dim SelectedApp As TopLevelWindow

            SelectedApp = CType(lstAppWindows.SelectedItem, TopLevelWindow)
            If SelectedApp Is Nothing Then Exit Sub

            Dim wSelect As ctrlDetails
            lblSubHandle.Text = SelectedApp.windowHandle
            lblSubWindowText.Text = SelectedApp.ToString
            mdl_dtControls.Clear()

            FindWindowLike(SelectedApp.windowHandle, True)


        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
