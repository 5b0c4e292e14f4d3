Imports System.Runtime.InteropServices

''' <summary>
''' A hidden window holding the session hotkeys: Alt+K starts a session as 開始 does and Alt+J stops it
''' as 停止 does. The ribbon registers them on load and through the HotKey box.
''' </summary>
Public Class FormHotKey
    Inherits System.Windows.Forms.Form

    <DllImport("user32", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True, EntryPoint:="RegisterHotKey")>
    Private Shared Function RegisterHotKey(hwnd As Integer, id As Integer, fsModifiers As Integer, vk As Integer) As Integer
    End Function

    <DllImport("user32", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True, EntryPoint:="UnregisterHotKey")>
    Private Shared Function UnregisterHotKey(hwnd As Integer, id As Integer) As Integer
    End Function

    Private Const WM_HOTKEY As Int32 = &H312
    Private Const MOD_ALT As Integer = &H1
    ''' <summary>
    ''' These are hotkey ids (WM_USER 0x400 plus 11 and 12), not message numbers: RegisterHotKey
    ''' stores them and WM_HOTKEY returns them in WParam for WndProc to match.
    ''' </summary>
    Private Const WM_MyHotkeyStart As Integer = &H400 + 11
    Private Const WM_MyHotkeyStop As Integer = &H400 + 12

    Public Sub regkey()
        ' Reading Handle creates the window if it has none yet, so the hidden form can register
        ' without being shown; the keys belong to that handle.
        RegisterHotKey(Me.Handle.ToInt32(), WM_MyHotkeyStart, MOD_ALT, Keys.K)
        RegisterHotKey(Me.Handle.ToInt32(), WM_MyHotkeyStop, MOD_ALT, Keys.J)
    End Sub

    Public Sub unregkey()
        UnregisterHotKey(Me.Handle.ToInt32(), WM_MyHotkeyStart)
        UnregisterHotKey(Me.Handle.ToInt32(), WM_MyHotkeyStop)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_HOTKEY Then
            With Globals.Ribbons.RibbonW_RepPro
                ' Each hotkey calls the ribbon's button handler only while that button is enabled,
                ' so Alt+K or Alt+J works only when a click on the button could; the handlers get
                ' Nothing as their EventArgs.
                Select Case m.WParam.ToInt32()
                    Case WM_MyHotkeyStart
                        If .BtnSRStart.Enabled Then .BtnSRStart_Click(Me, Nothing)
                    Case WM_MyHotkeyStop
                        If .BtnSRStop.Enabled Then .BtnSRStop_Click(Me, Nothing)
                End Select
            End With
        End If
        MyBase.WndProc(m)
    End Sub
End Class
