Imports System.IO
Imports System.Runtime.InteropServices

Public Class StartTest

    Private Shared Function Start(ByVal database As TestDatabase) As Process
        Return Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ChildUpdateParentExample.exe") & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .WorkingDirectory = database.Folder})
    End Function

    ''' <summary>
    ''' Starts the built program as a user does, finds its main window on the X display, closes it,
    ''' and sees the program end with nothing on its console.
    ''' </summary>
    <Fact>
    Public Sub StartShowsMainWindowAndClosingItEndsTheProgram()
        Using database As New TestDatabase(), program As Process = Start(database)
            Dim output As Threading.Tasks.Task(Of String) = program.StandardOutput.ReadToEndAsync()
            Dim errors As Threading.Tasks.Task(Of String) = program.StandardError.ReadToEndAsync()
            Dim window As IntPtr = X11.WaitForWindow("Example of Child BO updating Parent BO", TimeSpan.FromSeconds(60))
            If window <> IntPtr.Zero Then X11.Close(window)
            Dim ended As Boolean = program.WaitForExit(30000)
            If Not ended Then program.Kill()
            Assert.NotEqual(IntPtr.Zero, window)
            Assert.True(ended, "Closing the main window did not end the program.")
            ' Mono's X11 driver now and then says that it could not set the input method's locale
            ' modifiers; that line is Mono's, not an error of the program.
            Assert.Equal("", (output.Result & errors.Result).Replace("Could not set X locale modifiers" & vbLf, ""))
        End Using
    End Sub

    <Fact>
    Public Sub ErrorOnTheUiThreadIsShownInAMessageBox()
        Using database As New TestDatabase()
            File.Delete(Path.Combine(database.Folder, "ChildUpdateParentExample.db"))
            Using program As Process = Start(database)
                Dim box As IntPtr = X11.WaitForWindow("Error", TimeSpan.FromSeconds(60))
                program.Kill()
                Assert.NotEqual(IntPtr.Zero, box)
            End Using
        End Using
    End Sub

End Class

''' <summary>
''' Finds and closes a top-level window of the X display that DISPLAY names. Its one connection stays
''' open for the whole run, so that Xvfb, which resets whenever its last client leaves, is not
''' resetting while a later test opens a form.
''' </summary>
Friend Module X11
    <DllImport("libX11.so.6")> Private Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Function XFlush(ByVal display As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Function XDefaultRootWindow(ByVal display As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Function XQueryTree(ByVal display As IntPtr, ByVal window As IntPtr, ByRef root As IntPtr, ByRef parent As IntPtr, ByRef children As IntPtr, ByRef count As Integer) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Function XFetchName(ByVal display As IntPtr, ByVal window As IntPtr, ByRef name As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Function XFree(ByVal data As IntPtr) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Function XInternAtom(ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Function XSendEvent(ByVal display As IntPtr, ByVal window As IntPtr, ByVal propagate As Boolean, ByVal mask As IntPtr, ByRef message As ClientMessage) As Integer
    End Function

    Private ReadOnly Display As IntPtr = XOpenDisplay(IntPtr.Zero)

    ''' <summary>XClientMessageEvent as a 64-bit Xlib lays out an XEvent.</summary>
    <StructLayout(LayoutKind.Explicit, Size:=192)>
    Private Structure ClientMessage
        <FieldOffset(0)> Public Type As Integer
        <FieldOffset(32)> Public Window As IntPtr
        <FieldOffset(40)> Public MessageType As IntPtr
        <FieldOffset(48)> Public Format As Integer
        <FieldOffset(56)> Public Data0 As IntPtr
    End Structure

    ''' <summary>
    ''' Asks the window to close, as a window manager does when its close box is clicked.
    ''' </summary>
    Friend Sub Close(ByVal window As IntPtr)
        Dim message As New ClientMessage With {.Type = 33, .Window = window, .MessageType = XInternAtom(Display, "WM_PROTOCOLS", False), .Format = 32, .Data0 = XInternAtom(Display, "WM_DELETE_WINDOW", False)}
        XSendEvent(Display, window, False, IntPtr.Zero, message)
        XFlush(Display)
    End Sub

    Friend Function WaitForWindow(ByVal title As String, ByVal timeout As TimeSpan) As IntPtr
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While watch.Elapsed < timeout
            Dim root, parent, children As IntPtr, count As Integer
            XQueryTree(Display, XDefaultRootWindow(Display), root, parent, children, count)
            For i As Integer = 0 To count - 1
                Dim window As IntPtr = Marshal.ReadIntPtr(children, i * IntPtr.Size)
                Dim name As IntPtr
                If XFetchName(Display, window, name) <> 0 AndAlso name <> IntPtr.Zero Then
                    Dim found As Boolean = Marshal.PtrToStringAnsi(name) = title
                    XFree(name)
                    If found Then Return window
                End If
            Next
            If children <> IntPtr.Zero Then XFree(children)
            Threading.Thread.Sleep(250)
        End While
        Return IntPtr.Zero
    End Function
End Module
