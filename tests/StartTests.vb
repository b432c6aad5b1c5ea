Imports System.Runtime.InteropServices

''' <summary>
''' Starts the program as its own process under mono, finds its window with xdotool, closes it
''' through Xlib and checks the settings file written back on closing.
''' </summary>
Public Class StartTests
    <DllImport("libX11.so.6")>
    Private Shared Function XOpenDisplay(name As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")>
    Private Shared Function XInternAtom(display As IntPtr, name As String, onlyIfExists As Boolean) As IntPtr
    End Function
    <DllImport("libX11.so.6")>
    Private Shared Function XSendEvent(display As IntPtr, window As IntPtr, propagate As Boolean, mask As IntPtr, ByRef message As ClientMessage) As Integer
    End Function
    <DllImport("libX11.so.6")>
    Private Shared Function XCloseDisplay(display As IntPtr) As Integer
    End Function

    ''' <summary>XClientMessageEvent, padded to the size of an XEvent.</summary>
    Private Structure ClientMessage
        Public Type As Integer
        Public Serial As IntPtr
        Public SendEvent As Integer
        Public Display As IntPtr
        Public Window As IntPtr
        Public MessageType As IntPtr
        Public Format As Integer
        Public Data0 As IntPtr
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15)>
        Public Padding() As IntPtr
    End Structure

    ''' <summary>Closes a window as its title bar's close box does: WM_PROTOCOLS with WM_DELETE_WINDOW.</summary>
    Private Shared Sub CloseWindow(window As IntPtr)
        Dim display = XOpenDisplay(IntPtr.Zero)
        ' New IntPtr(14) {} has 15 entries, indices 0 to 14, as SizeConst requires.
        Dim message As New ClientMessage With {.Type = 33, .Window = window, .Format = 32, .Padding = New IntPtr(14) {},
            .MessageType = XInternAtom(display, "WM_PROTOCOLS", False), .Data0 = XInternAtom(display, "WM_DELETE_WINDOW", False)}
        ' With an event mask of zero, Xlib sends the event to the client that created the window,
        ' here the program under test.
        XSendEvent(display, window, False, IntPtr.Zero, message)
        XCloseDisplay(display)
    End Sub

    <Fact>
    Public Sub SettingsReadAtStartAreWrittenBackOnClose()
        Dim form = MainForm()
        Dim conf = Path.Combine(AppDir, "acdrd.conf")
        ' Read back as written: folder, search mode, nosl, blst, KK. Str writes each number with a leading space.
        File.WriteAllText(conf, "/tmp/AmazonCDSearch covers" & vbCrLf & "1" & vbCrLf & "1" & vbCrLf & "0" & vbCrLf & "1")
        ' The program runs as its own process; this one's main form is hidden so that only its window is found.
        form.Hide()
        Application.DoEvents()
        Try
            Using program = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDir, "AmazonCDSearch.exe") & """") With {.UseShellExecute = False})
                Try
                    ' xdotool waits until a visible window with a matching title exists, timeout
                    ' ends it after 30 seconds, and its first output line is the window id.
                    Using search = Process.Start(New ProcessStartInfo("timeout", "30 xdotool search --sync --onlyvisible --name ""^Amazon CD """) With {.UseShellExecute = False, .RedirectStandardOutput = True})
                        ' If no window turns up, ReadLine gives Nothing and Long.Parse throws; the
                        ' Finally blocks still kill the program and restore the form.
                        Dim window = New IntPtr(Long.Parse(search.StandardOutput.ReadLine()))
                        Threading.Thread.Sleep(1000)
                        CloseWindow(window)
                    End Using
                    Assert.True(program.WaitForExit(30000))
                Finally
                    ' Kills the program only when it is still running, as after a timed-out wait
                    ' or a failed step.
                    If Not program.HasExited Then program.Kill()
                End Try
            End Using
            ' Line ends come back as LF, though the file was written with CR LF.
            Assert.Equal("/tmp/AmazonCDSearch covers" & vbLf & " 1" & vbLf & " 1" & vbLf & " 0" & vbLf & " 1", File.ReadAllText(conf))
        Finally
            File.Delete(conf)
            form.Show()
        End Try
    End Sub
End Class
