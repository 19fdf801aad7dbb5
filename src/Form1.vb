' Reads the entries of a list box inside another application's dialog and shows them in TextBox1,
' either one per line or with runs of identical entries merged into a count, and can save that
' text to a file. The Get List click finds a top-level dialog of class "#32770" by a title chosen
' from the radio buttons. It walks that dialog's child windows and passes each child whose text is
' "List" to GroupedList or UnGroupedList. Those two query the list box with Win32 list-box
' messages and rebuild TextBox1.Text, which the Save click writes out.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Text


Partial Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Win32 list-box message codes and GetWindow commands, used with the SendMessage,
    ''' SendMessageByString and GetWindow declarations below.
    ''' </summary>
    Const LB_GETTEXTLEN = 394 '  &H18A
    Const LB_GETCOUNT = 395 '  &H18B
    Const LB_GETTEXT = 393 '  &H189
    Const GW_CHILD = 5
    Const GW_HWNDNEXT = 2
    Const WM_GETTEXT As Int32 = 13
    Const WM_GETTEXTLENGTH As Int32 = 14

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Me.Text & " v1.00"
    End Sub


    Private Sub Button_GetList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_GetList.Click
        Dim ptrMain As Integer
        Dim classname As String
        classname = "#32770"
        Dim windowname As String
        windowname = ""
        If RB_Pocket.Checked = True Then
            windowname = "Get from Pocket"
        Else
            windowname = "List of Turf Items"
        End If
        ' FindWindow returns 0 when no top-level window matches both the class and the exact
        ' title, which leads to the error message branch.
        ptrMain = FindWindow(classname, windowname)
        If ptrMain <> 0 Then
            Dim ptrWindows() As IntPtr
            ptrWindows = GetWindows(New IntPtr(ptrMain))
            Dim i As Integer
            For i = 0 To ptrWindows.Length - 1
                Dim ptrCurrent As IntPtr
                Dim windowText As String
                ptrCurrent = ptrWindows(i)
                windowText = GetWindowText(ptrCurrent)
                ' Each child whose text is "List" is processed, and both list routines clear
                ' TextBox1 first, so if several children match only the last one's entries remain.
                If windowText = "List" Then
                    If RB_Grouped.Checked = True Then
                        GroupedList(ptrCurrent)
                    Else
                        UnGroupedList(ptrCurrent)
                    End If
                End If
            Next i
        Else
            If RB_Pocket.Checked = True Then
                MsgBox("Error No Pocket Contents Found")
            Else
                MsgBox("Error No Room List Contents Found")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lastitem holds a sentinel until the first entry is read, and an entry is written only when a
    ''' different one follows it, so only adjacent duplicates merge. For entries A, A, B: the first
    ''' A only sets Lastcount to 1, the second A makes it 2, B writes "A - (x2)" and resets it to 1,
    ''' and the final B is written after the loop.
    ''' </summary>
    Private Function GroupedList(ByVal ptrCurrent As IntPtr)
        Dim ItemCount As Integer
        Dim ItemString As String
        Dim Item As String
        Dim Lastitem As String
        Dim Lastcount As Integer
        Dim lenItem As Long
        Dim ItemLen As Long
        Lastitem = "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX"
        TextBox1.Clear()
        Dim count As Long
        count = SendMessageByString(ptrCurrent, LB_GETCOUNT, 0, 0)
        For ItemCount = 0 To count - 1
            ItemLen = SendMessageByString(ptrCurrent, LB_GETTEXTLEN, ItemCount, 0)
            ' One extra space leaves room for the terminating null that LB_GETTEXT writes after
            ' the text.
            ItemString = Space(ItemLen + 1)
            lenItem = SendMessageByString(ptrCurrent, LB_GETTEXT, ItemCount, ItemString)
            If lenItem > 0 Then
                ' Mid is 1-based, so position lenItem is the last copied character. A trailing "+"
                ' is dropped together with the character before it, so "Rock +" (length 6) becomes
                ' "Rock".
                If Mid(ItemString, lenItem, 1) = "+" Then
                    Item = Mid(ItemString, 1, lenItem - 2)
                Else
                    Item = Mid(ItemString, 1, lenItem)
                End If
            Else
                Item = ""
            End If
            'Get Item to LastItem
            If Item <> Lastitem And Lastitem <> "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX" Then
                If Lastcount > 1 Then
                    TextBox1.Text = TextBox1.Text & Lastitem & " - (x" & Lastcount.ToString & ")" & vbNewLine
                Else
                    TextBox1.Text = TextBox1.Text & Lastitem & vbNewLine
                End If
                Lastcount = 1
            Else
                Lastcount = Lastcount + 1
            End If
            Lastitem = Item
        Next ItemCount
        ' With an empty list the loop never runs and Lastitem keeps the sentinel, so nothing is
        ' written. The last line gets no trailing line break.
        If Lastitem <> "XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX" Then
            If Lastcount > 1 Then
                TextBox1.Text = TextBox1.Text & Lastitem & " - (x" & Lastcount.ToString & ")"
            Else
                TextBox1.Text = TextBox1.Text & Lastitem
            End If
        End If
    End Function

    Private Function UnGroupedList(ByVal ptrCurrent As IntPtr)
        Dim ItemCount As Integer
        Dim ItemString As String
        Dim lenItem As Long
        Dim ItemLen As Long
        TextBox1.Clear()
        Dim count As Long
        count = SendMessageByString(ptrCurrent, LB_GETCOUNT, 0, 0)
        For ItemCount = 0 To count - 1
            ItemLen = SendMessageByString(ptrCurrent, LB_GETTEXTLEN, ItemCount, 0)
            ItemString = Space(ItemLen + 1)
            lenItem = SendMessageByString(ptrCurrent, LB_GETTEXT, ItemCount, ItemString)
            TextBox1.Text = TextBox1.Text & Mid(ItemString, 1, lenItem) & vbNewLine
        Next ItemCount
        ' vbNewLine is two characters, so this removes the line break after the final entry, only
        ' when at least one entry was read.
        If count > 0 Then TextBox1.Text = Mid(TextBox1.Text, 1, TextBox1.TextLength - 2)
    End Function

    ''' <summary>
    ''' GW_CHILD gives the first child, and GW_HWNDNEXT steps through its siblings until a zero
    ''' handle ends the walk. The array grows by one element per child.
    ''' </summary>
    Public Function GetWindows(ByVal ParentWindowHandle As IntPtr) As IntPtr()
        Dim lCount As Integer
        Dim ptrCurrent As IntPtr
        lCount = 0
        ptrCurrent = GetWindow(ParentWindowHandle, GW_CHILD)
        Dim pWindows() As IntPtr
        While Not ptrCurrent.Equals(IntPtr.Zero)
            ReDim Preserve pWindows(lCount)
            pWindows(lCount) = ptrCurrent
            ptrCurrent = GetWindow(ptrCurrent, GW_HWNDNEXT)
            lCount = lCount + 1
        End While
        Return pWindows
    End Function
    ''' <summary>
    ''' The buffer is sized one past the reported length for the null terminator. The Int32 wParam
    ''' and StringBuilder argument select the third SendMessage declaration.
    ''' </summary>
    Public Function GetWindowText(ByVal WindowHandle As IntPtr) As String
        Dim lLen As IntPtr
        lLen = SendMessage(WindowHandle, WM_GETTEXTLENGTH, IntPtr.Zero, IntPtr.Zero)

        Dim sMessage As StringBuilder
        sMessage = New StringBuilder(lLen.ToInt32 + 1)
        SendMessage(WindowHandle, WM_GETTEXT, lLen.ToInt32 + 1, sMessage)

        Return sMessage.ToString
    End Function


    ''' <summary>
    ''' Returns the handle as an Integer, which the caller wraps in an IntPtr before walking the
    ''' children.
    ''' </summary>
    Public Declare Ansi Function FindWindow Lib "user32" Alias "FindWindowA" ( _
    ByVal lpClassName As String, _
    ByVal lpWindowName As String) As Integer

    <DllImport("user32", _
    CharSet:=CharSet.Auto, _
    SetLastError:=True)> _
    Public Shared Function GetWindow( _
    ByVal hwnd As IntPtr, _
    ByVal wCmd As Integer) As IntPtr
    End Function


    <DllImport("user32.dll", _
    CharSet:=CharSet.Auto, SetLastError:=True)> Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Int32, ByVal wParam As IntPtr, ByRef lParam As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll", _
    CharSet:=CharSet.Auto, SetLastError:=True)> Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Int32, ByVal wParam As Int32, ByRef lParam As IntPtr) As Integer
    End Function

    <DllImport("user32.dll", _
    CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function SendMessage(ByVal hwnd As IntPtr, _
    ByVal wMsg As Int32, ByVal wparam As Int32, _
    ByVal lparam As System.Text.StringBuilder) As IntPtr
    End Function


    ''' <summary>
    ''' Binds the same SendMessageA entry point with a String lParam so LB_GETTEXT can fill a
    ''' buffer. The Int32 result is the item count, text length or copied length, depending on the
    ''' message.
    ''' </summary>
    Public Declare Ansi Function SendMessageByString Lib "user32" Alias "SendMessageA" ( _
    ByVal hwnd As IntPtr, _
    ByVal wMsg As Int32, _
    ByVal wParam As Int32, _
    ByVal lParam As String) As Int32

    Private Sub Button_SaveList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_SaveList.Click
        Dim f As New SaveFileDialog
        f.DefaultExt = "*.txt"
        f.Filter = "TXT Files|*.txt"
        ' FileMode.Create overwrites an existing file. WriteLine adds a line break after the text,
        ' and closing the writer flushes it before the stream is closed.
        If f.ShowDialog = DialogResult.OK And f.FileName.Length > 0 Then
            Dim fs As New FileStream(f.FileName, FileMode.Create)
            Dim sw As New StreamWriter(fs)
            sw.WriteLine(TextBox1.Text)
            sw.Close()
            fs.Close()
        End If
    End Sub

End Class
