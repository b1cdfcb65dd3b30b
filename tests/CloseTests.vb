Imports System.Runtime.InteropServices

''' <summary>
''' Closing Form1 ends the program (End), so it runs in a child process, started as the README
''' starts it, moved with xdotool and closed as a window manager closes a window.
''' </summary>
Public Class CloseTests

    ''' <summary>
    ''' The layout follows Xlib's XClientMessageEvent on a 64-bit system, and is padded to the 192
    ''' bytes of the XEvent union. XSendEvent copies a whole XEvent, so the size must match the
    ''' union. The fields are placed at these offsets because serial, send_event and display come
    ''' before window.
    ''' </summary>
    <StructLayout(LayoutKind.Explicit, Size:=192)>
    Structure XClientMessageEvent
        <FieldOffset(0)> Public type As Integer
        <FieldOffset(32)> Public window As IntPtr
        <FieldOffset(40)> Public messageType As IntPtr
        <FieldOffset(48)> Public format As Integer
        <FieldOffset(56)> Public data0 As IntPtr
    End Structure

    Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
    Declare Function XInternAtom Lib "libX11.so.6" (ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As IntPtr
    Declare Function XSendEvent Lib "libX11.so.6" (ByVal display As IntPtr, ByVal window As IntPtr, ByVal propagate As Boolean, ByVal mask As IntPtr, ByRef message As XClientMessageEvent) As Integer
    Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer

    ''' <summary>
    ''' The whole of standard output is read before WaitForExit. Otherwise a child that filled the
    ''' pipe would wait for a reader that never comes.
    ''' </summary>
    Function Run(ByVal command As String, ByVal args As String) As String
        Dim child As Process = Process.Start(New ProcessStartInfo(command, args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim output As String = child.StandardOutput.ReadToEnd()
        child.WaitForExit()
        Return output.Trim()
    End Function

    ''' <summary>Starts the program and returns it with its window, once the window is there.</summary>
    Function Launch(ByRef window As String) As Process
        ' MONO_IOMAP=all is set, as it is for a normal start, so Mono resolves the program's
        ' Windows-style paths.
        Dim program As New ProcessStartInfo("mono", IO.Path.Combine(Folder, "WindowsApplication1.exe")) With {.UseShellExecute = False}
        program.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim started As Process = Process.Start(program)
        Dim wait As Stopwatch = Stopwatch.StartNew()
        Do
            Threading.Thread.Sleep(200)
            ' The loop polls every 200 ms until xdotool finds a visible window whose name contains
            ' Ver1.50. After 30 s it gives up, and window stays "", so later steps fail.
            window = Run("xdotool", "search --onlyvisible --name Ver1.50")
        Loop Until window <> "" Or wait.ElapsedMilliseconds > 30000
        ' This pause gives the form time to finish loading before the test moves or closes it.
        Threading.Thread.Sleep(1000)
        Return started
    End Function

    ''' <summary>Sends WM_DELETE_WINDOW, as a window manager does when its close box is clicked.</summary>
    Sub CloseWindow(ByVal window As String)
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        ' Type 33 is ClientMessage and format 32 makes data hold longs. Under ICCCM, WM_PROTOCOLS
        ' as the message type with WM_DELETE_WINDOW in the first data item asks the window to
        ' close.
        Dim message As New XClientMessageEvent With {.type = 33, .window = New IntPtr(CLng(window)), .format = 32,
            .messageType = XInternAtom(display, "WM_PROTOCOLS", False), .data0 = XInternAtom(display, "WM_DELETE_WINDOW", False)}
        ' With propagate False and an empty event mask, Xlib delivers the event to the client that
        ' created the window, which is the program itself.
        XSendEvent(display, message.window, False, IntPtr.Zero, message)
        XCloseDisplay(display)
    End Sub

    <Fact>
    Public Sub ClosingSavesThePositionForTheNextStart()
        Fresh("insert into タブ (タブ名称) values ('生活費')")
        Dim window As String = ""
        Dim program As Process = Launch(window)
        ' The window is moved to 150,90 and closed the way a window manager closes it. The program
        ' must then exit within 20 s and store the position as 帳簿x and 帳簿y. Ordering by parameter
        ' name puts x before y.
        Run("xdotool", "windowmove " & window & " 150 90")
        Threading.Thread.Sleep(1000)
        CloseWindow(window)
        Assert.True(program.WaitForExit(20000))
        Assert.Equal({"150", "90"}, Sql("select 値 from パラメータ where パラメータ in ('帳簿x','帳簿y') order by パラメータ"))

        ' The second start must read the stored position back. xdotool then reports the window at
        ' the same place.
        program = Launch(window)
        Dim place As String = Run("xdotool", "getwindowgeometry " & window)
        CloseWindow(window)
        Assert.Contains("Position: 150,90", place)
        Assert.True(program.WaitForExit(20000))
    End Sub

End Class
