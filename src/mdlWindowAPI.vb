''' <summary>
''' The window API that the form calls, and the table of control details that feeds its grid and
''' the XML report.
''' </summary>
Module mdlWindowAPI

    Public Const GW_HWNDFIRST As Integer = 0
    Public Const GW_HWNDNEXT As Integer = 2
    Public Const GW_OWNER As Integer = 4
    Public Const GW_CHILD As Integer = 5
    Public Const GWL_ID As Integer = -12

    Public Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    Public Declare Function GetDesktopWindow Lib "user32" () As Integer
    Public Declare Function GetWindow Lib "user32" (ByVal hwnd As Integer, ByVal wCmd As Integer) As Integer
    Public Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hwnd As Integer, ByVal lpString As String, ByVal cch As Integer) As Integer
    Public Declare Function GetClassName Lib "user32" Alias "GetClassNameA" (ByVal hwnd As Integer, ByVal lpClassName As String, ByVal nMaxCount As Integer) As Integer
    Public Declare Function IsWindowVisible Lib "user32" (ByVal hwnd As Integer) As Integer
    Public Declare Function FindWindowEx Lib "user32" Alias "FindWindowExA" (ByVal hWndParent As Integer, ByVal hWndChildAfter As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal lpszClass As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpszWindow As String) As Integer
    Public Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer
    Public Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As Integer) As Integer
    Public Declare Function GetWindowRect Lib "user32" (ByVal hwnd As Integer, ByRef lpRect As RECT) As Integer

    Public mdl_dsApp As DataSet
    Public mdl_dtControls As DataTable

    ''' <summary>
    ''' Builds the "Controls" table with the columns that subSaveControlDetails fills.
    ''' </summary>
    Public Sub subCreateFieldTable()
        mdl_dsApp = New DataSet
        mdl_dtControls = New DataTable("Controls")
        With mdl_dtControls.Columns
            .Add("hwndParent", GetType(Integer))
            .Add("Hwnd", GetType(Integer))
            .Add("ClassName", GetType(String))
            .Add("PosLeft", GetType(Integer))
            .Add("PosTop", GetType(Integer))
            .Add("Width", GetType(Integer))
            .Add("Height", GetType(Integer))
            .Add("Level", GetType(Integer))
            .Add("Text", GetType(String))
            .Add("InstanceID", GetType(Integer))
        End With
        mdl_dsApp.Tables.Add(mdl_dtControls)
    End Sub

    ''' <summary>
    ''' Fills the id, class, screen position, size and text of the window hWnd.
    ''' </summary>
    Public Sub GetControlInfo(ByVal hWnd As Integer, ByRef InstanceID As Integer, ByRef ClassName As String, _
                              ByRef Left As Integer, ByRef Top As Integer, ByRef Width As Integer, ByRef Height As Integer, _
                              ByRef Text As String)
        Dim rc As RECT
        Dim lngLen As Integer

        InstanceID = GetWindowLong(hWnd, GWL_ID)
        ClassName = Space(255)
        lngLen = GetClassName(hWnd, ClassName, 255)
        ClassName = Strings.Left(ClassName, lngLen)
        GetWindowRect(hWnd, rc)
        Left = rc.Left
        Top = rc.Top
        Width = rc.Right - rc.Left
        Height = rc.Bottom - rc.Top
        Text = Space(255)
        lngLen = GetWindowText(hWnd, Text, 255)
        Text = Strings.Left(Text, lngLen)
    End Sub

End Module

''' <summary>
''' A window shown in the form's lists: its text, handle and class.
''' </summary>
Public Class TopLevelWindow
    Public windowHandle As Integer
    Public ClassName As String
    Private strText As String

    Public Sub New(ByVal Text As String, ByVal Handle As Integer, ByVal ClassName As String)
        strText = Text
        windowHandle = Handle
        Me.ClassName = ClassName
    End Sub

    Public Overrides Function ToString() As String
        Return strText
    End Function
End Class

''' <summary>
''' Details of a chosen control. The form declares it but reads no member of it.
''' </summary>
Public Class ctrlDetails
End Class
