' Shared set-up of the tests: puts the settings key back, starts the master device stand-in, and
' answers the program's modal windows.
Imports System.Reflection
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test classes inherit this, and xUnit builds a new instance for each test, so each test starts
''' with the settings key absent and ends with the captured values written back. Values in subkeys
''' are not captured.
''' </summary>
Public Class SettingsKeyGuard
    Implements IDisposable

    Public Const KeyPath As String = "Software\QuavoVel\BluEasy\Settings"
    Private ReadOnly m_saved As Dictionary(Of String, Object)

    Public Sub New()
        Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey(KeyPath)
        ' With no key, m_saved stays Nothing and Dispose only deletes.
        If key IsNot Nothing Then m_saved = key.GetValueNames().ToDictionary(Function(n) n, Function(n) key.GetValue(n))
        Registry.LocalMachine.DeleteSubKeyTree(KeyPath, False)
    End Sub

    ''' <summary>
    ''' CreateSubKey opens the key or makes it, so Store and Stored both work on the absent key a
    ''' test starts with; Stored gives Nothing for a missing value.
    ''' </summary>
    Public Shared Sub Store(ByVal name As String, ByVal value As Object)
        Registry.LocalMachine.CreateSubKey(KeyPath).SetValue(name, value)
    End Sub

    Public Shared Function Stored(ByVal name As String) As Object
        Return Registry.LocalMachine.CreateSubKey(KeyPath).GetValue(name)
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        Registry.LocalMachine.DeleteSubKeyTree(KeyPath, False)
        If m_saved Is Nothing Then Return
        For Each pair As KeyValuePair(Of String, Object) In m_saved
            Store(pair.Key, pair.Value)
        Next
    End Sub
End Class

' The master device stand-in, serving a folder that holds one.txt and two.txt, in an air of its own.
Public Class MasterDeviceFixture
    Implements IDisposable

    Public Const Address As String = "00AABBCCDDEE"
    ''' <summary>
    ''' Handheld is the address this test process takes, so pushes from the master reach the program
    ''' under test.
    ''' </summary>
    Public Const Handheld As String = "0010C6A1B2C3"
    Public ReadOnly Served As String = NewFolder()
    Private ReadOnly m_process As Process

    Public Sub New()
        ' These are set in this process, so the program under test uses a fresh air folder shared
        ' by the whole class. The child started below inherits BLUETOOTH_AIR but gets its own
        ' address and name.
        Environment.SetEnvironmentVariable("BLUETOOTH_AIR", NewFolder())
        Environment.SetEnvironmentVariable("BLUETOOTH_ADDRESS", Handheld)
        File.WriteAllText(Path.Combine(Served, "one.txt"), "first")
        File.WriteAllText(Path.Combine(Served, "two.txt"), "second file")
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MasterDevice.exe")
        Dim start As New ProcessStartInfo("mono", """" & exe & """ """ & Served & """ " & Handheld)
        start.UseShellExecute = False
        start.RedirectStandardOutput = True
        start.EnvironmentVariables("BLUETOOTH_ADDRESS") = Address
        start.EnvironmentVariables("BLUETOOTH_NAME") = "MasterPC"
        m_process = Process.Start(start)
        ' MasterDevice prints its first line only after its listener has joined the air, so
        ' waiting for that line keeps tests from pushing to a master that is not there yet.
        m_process.StandardOutput.ReadLine()
    End Sub

    Public Shared Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "BluEasyTest-" & Guid.NewGuid().ToString("N"))).FullName
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_process.Kill()
    End Sub
End Class

Public Module Ui
    ' Pumps the window messages until done holds, for at most ten seconds.
    Public Function WaitFor(ByVal done As Func(Of Boolean)) As Boolean
        ' done is asked once more after the loop, so a condition met right at the deadline still
        ' counts.
        Dim last As Date = Date.Now.AddSeconds(10)
        While Not done() AndAlso Date.Now < last
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return done()
    End Function

    ' Runs answer on the next modal window, from inside its modal loop.
    Public Sub OnNextDialog(ByVal answer As Action(Of Form))
        ' A Windows Forms timer ticks on the UI thread, even inside a modal loop. It polls every
        ' 100 ms, and the last modal form it finds is the innermost dialog.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal)
                                   If dialog Is Nothing Then Return
                                   ' The timer is disposed before answering, so it cannot fire
                                   ' twice. An OnNextDialog called inside answer starts its own
                                   ' timer for the dialog that follows.
                                   timer.Dispose()
                                   answer(dialog)
                               End Sub
        timer.Start()
    End Sub

    Public Sub Press(ByVal dialog As Form, ByVal caption As String)
        dialog.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = caption).PerformClick()
    End Sub

    ' The text of a message box of Mono's Windows Forms.
    Public Function MessageOf(ByVal box As Form) As String
        ' GetField gives Nothing when no such field exists, and the call then throws.
        Return CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
    End Function
End Module
