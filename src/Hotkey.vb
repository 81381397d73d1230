Imports System.Runtime.InteropServices
''' <summary>
''' A global hotkey: setting Value registers that key combination with user32, and Pressed is
''' raised when it is pressed, whichever window is in front.
''' </summary>
Public Class Hotkey
    Inherits NativeWindow

    ''' <summary>
    ''' Raised from WndProc while the hidden window's messages are being processed, so handlers run
    ''' on the thread that created the handle in New.
    ''' </summary>
    Public Event Pressed()

    Private Const WM_HOTKEY As Integer = &H312
    Private Const MOD_ALT As Integer = &H1
    Private Const MOD_CONTROL As Integer = &H2
    Private Const MOD_SHIFT As Integer = &H4
    ''' <summary>
    ''' A single id per instance: the Value setter drops this id before registering again, so one
    ''' Hotkey holds at most one combination.
    ''' </summary>
    Private Const HotkeyId As Integer = 1
    Private _Value As Keys

    <DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function RegisterHotKey(hWnd As IntPtr, id As Integer, fsModifiers As Integer, vk As Integer) As Boolean
    End Function

    <DllImport("user32.dll")>
    Private Shared Function UnregisterHotKey(hWnd As IntPtr, id As Integer) As Boolean
    End Function

    Public Sub New()
        ' RegisterHotKey ties the combination to this handle, so WM_HOTKEY is posted here and
        ' reaches WndProc.
        CreateHandle(New CreateParams With {.Caption = "Hotkey"})
    End Sub

    Public Property Value As Keys
        Get
            Return _Value
        End Get
        Set(value As Keys)
            ' The old registration is dropped and _Value cleared first, so a failed registration
            ' leaves Value as None instead of a stale key.
            If _Value <> Keys.None Then UnregisterHotKey(Handle, HotkeyId)
            _Value = Keys.None
            Dim Modifiers As Integer = 0
            ' Example: Keys.Control Or Keys.D gives Modifiers = MOD_CONTROL (2), and masking with
            ' KeyCode passes Keys.D alone as vk.
            If value.HasFlag(Keys.Alt) Then Modifiers = Modifiers Or MOD_ALT
            If value.HasFlag(Keys.Control) Then Modifiers = Modifiers Or MOD_CONTROL
            If value.HasFlag(Keys.Shift) Then Modifiers = Modifiers Or MOD_SHIFT
            If Not RegisterHotKey(Handle, HotkeyId, Modifiers, value And Keys.KeyCode) Then
                ' Win32Exception() reads the last Win32 error, which SetLastError:=True on
                ' RegisterHotKey keeps available.
                Throw New System.ComponentModel.Win32Exception()
            End If
            _Value = value
        End Set
    End Property

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_HOTKEY Then RaiseEvent Pressed()
        MyBase.WndProc(m)
    End Sub
End Class
