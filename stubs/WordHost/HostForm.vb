' Stand-in of the word processor's window (32-bit Word): it loads the add-in given on the command line
' (default WRepPro.dll beside this program), shows the add-in's tab, its task panes and the document
' text, delivers registered hotkeys (WM_HOTKEY) to the window that registered them, and raises the
' ribbon's Close when it closes.
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Tools
Imports Microsoft.Office.Tools.Ribbon

Namespace WordHost
    Public Class HostForm
        Inherits Form
        Implements IServiceProvider

        <DllImport("user32")>
        Private Shared Function HotKeyFind(mods As Integer, vk As Integer, ByRef hwnd As Integer, ByRef id As Integer) As Integer
        End Function

        Private Delegate Function WindowAlive(hwnd As Integer) As Integer
        <DllImport("user32")>
        Private Shared Sub HotKeyWatch(alive As WindowAlive)
        End Sub
        Private Shared ReadOnly aliveCheck As WindowAlive = Function(hwnd) If(Live(hwnd) Is Nothing, 0, 1)

        Public ReadOnly Application As New Microsoft.Office.Interop.Word.Application
        Public ReadOnly AddIn As AddInBase
        Public ReadOnly Ribbons As RibbonBase()
        Private ReadOnly panes As CustomTaskPaneCollection
        Private ReadOnly docBox As New TextBox With {.Multiline = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical,
                                                     .Font = New Font(FontFamily.GenericSansSerif, 12), .Name = "Document"}
        Private syncing As Boolean

        <STAThread>
        Public Shared Sub Main(args As String())
            System.Windows.Forms.Application.EnableVisualStyles()
            System.Windows.Forms.Application.Run(New HostForm(If(args.Length > 0, args(0), "WRepPro.dll")))
        End Sub

        ''' <summary>Opens the window and loads the add-in: its start-up, then its ribbons' Load.</summary>
        Public Sub New(addInPath As String)
            Text = "文書 - Word"
            Size = New Size(1200, 800)
            HotKeyWatch(aliveCheck)
            ' Like an installation of 32-bit Word, the host records its platform.
            Try
                Microsoft.Win32.Registry.SetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Office\ClickToRun\Configuration", "Platform", "x86")
            Catch ex As Exception
                Console.Error.WriteLine("platform not recorded: " & ex.Message)
            End Try
            Dim topPanes As New Panel With {.Dock = DockStyle.Top, .AutoSize = True}
            Dim bottomPanes As New Panel With {.Dock = DockStyle.Bottom, .AutoSize = True}
            Controls.Add(docBox)
            Controls.Add(topPanes)
            Controls.Add(bottomPanes)
            panes = New CustomTaskPaneCollection(topPanes, bottomPanes)
            AddHandler Application.ActiveDocument.Changed, Sub() ShowDocument()
            AddHandler docBox.TextChanged, Sub() If Not syncing Then Application.ActiveDocument.SetTyped(docBox.Text) : TakeSelection()
            AddHandler docBox.KeyUp, Sub() TakeSelection()
            AddHandler docBox.MouseUp, Sub() TakeSelection()

            Dim assembly = System.Reflection.Assembly.LoadFrom(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, addInPath))
            Dim addInType = assembly.GetTypes().First(Function(t) GetType(AddInBase).IsAssignableFrom(t))
            AddIn = CType(Activator.CreateInstance(addInType, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing,
                                                   New Object() {New Microsoft.Office.Tools.Word.Factory, Me}, Nothing), AddInBase)
            Ribbons = AddIn.Start()
            For Each loaded In Ribbons
                For Each shownTab In loaded.Tabs
                    Controls.Add(shownTab.Control)
                Next
            Next
            For Each loaded In Ribbons
                loaded.RaiseLoad()
            Next
        End Sub

        Public Function GetService(serviceType As Type) As Object Implements IServiceProvider.GetService
            If serviceType Is GetType(Microsoft.Office.Interop.Word.Application) Then Return Application
            If serviceType Is GetType(CustomTaskPaneCollection) Then Return panes
            Return Nothing
        End Function

        Private Sub ShowDocument()
            Dim doc = Application.ActiveDocument
            syncing = True
            Dim shown = doc.Content.Substring(0, doc.Content.Length - 1).Replace(vbCr, vbLf)
            If docBox.Text.Replace(vbCrLf, vbLf) <> shown Then docBox.Text = shown
            docBox.Select(Math.Min(doc.SelStart, shown.Length), Math.Max(0, Math.Min(doc.SelEnd, shown.Length) - doc.SelStart))
            syncing = False
        End Sub

        Private Sub TakeSelection()
            If syncing Then Return
            Application.ActiveDocument.SelStart = docBox.SelectionStart
            Application.ActiveDocument.SelEnd = docBox.SelectionStart + docBox.SelectionLength
        End Sub

        ''' <summary>A key registered with RegisterHotKey goes to its window as WM_HOTKEY, as Windows does.</summary>
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
            ' Keys arrive here only while this window has focus, so a registered hotkey works only
            ' then, unlike Windows, which posts WM_HOTKEY whichever window is active. The
            ' modifiers use RegisterHotKey's bits (Alt 1, Control 2, Shift 4), and lParam carries
            ' them in its low word with the key code in its high word, as WM_HOTKEY's does.
            Dim mods = If((keyData And Keys.Alt) <> 0, 1, 0) Or If((keyData And Keys.Control) <> 0, 2, 0) Or If((keyData And Keys.Shift) <> 0, 4, 0)
            Dim vk = CInt(keyData And Keys.KeyCode)
            Dim hwnd, id As Integer
            If HotKeyFind(mods, vk, hwnd, id) = 1 Then
                Dim target = Live(hwnd)
                If target IsNot Nothing Then
                    Dim hotkey = Message.Create(target.Handle, &H312, New IntPtr(id), New IntPtr((vk << 16) Or mods))
                    ' The message goes straight to the target's WndProc before this returns, where
                    ' Windows would post it to the target's queue, and an exception from it is
                    ' logged, not thrown.
                    RibbonControl.Guard(Sub() GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(target, New Object() {hotkey}))
                    Return True
                End If
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Private Shared Function Live(hwnd As Integer) As Control
            Dim window = Control.FromHandle(New IntPtr(hwnd))
            Return If(window Is Nothing OrElse window.IsDisposed, Nothing, window)
        End Function

        Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
            For Each loaded In Ribbons
                loaded.RaiseClose()
            Next
            AddIn.Stop()
            MyBase.OnFormClosed(e)
        End Sub
    End Class
End Namespace
