Namespace Weldazo.Windows.Forms
''' <summary>
''' The user32 calls of RichTextBox go through these members. On Windows they call user32; where
''' user32 is absent (Mono on Linux) the selection back colour goes to the base RichTextBox's
''' SelectionBackColor, and window locking and scroll positions are not available (no-ops: the
''' scroll position reads as 0 and is not restored).
''' </summary>
Partial Public Class RichTextBox

    ''' <summary>True where user32 exists.</summary>
    Private Shared ReadOnly m_blnHasUser32 As Boolean = (Environment.OSVersion.Platform = PlatformID.Win32NT)

    ''' <summary>CFE_AUTOBACKCOLOR: the back colour is the control's own.</summary>
    Private Const CFE_AUTOBACKCOLOR As Integer = 67108864

    ''' <summary>EM_GETCHARFORMAT (&amp;H43A) and EM_SETCHARFORMAT (&amp;H444) of the selection's back colour.</summary>
    Private Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByRef lParam As CharFormat2) As Boolean
        If m_blnHasUser32 Then Return NativeSendMessage(hWnd, Msg, wParam, lParam)
        If Msg = &H43A Then
            lParam.crBackColor = ColorTranslator.ToOle(MyBase.SelectionBackColor)
        ElseIf Msg = &H444 Then
            If (lParam.dwEffects And CFE_AUTOBACKCOLOR) <> 0 Then
                MyBase.SelectionBackColor = Me.BackColor
            Else
                MyBase.SelectionBackColor = ColorTranslator.FromOle(lParam.crBackColor)
            End If
        End If
        Return True
    End Function

    ''' <summary>EM_SETSCROLLPOS.</summary>
    Private Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As POINT) As IntPtr
        If m_blnHasUser32 Then Return NativeSendMessage(hWnd, msg, wParam, lParam)
        Return IntPtr.Zero
    End Function

    ''' <summary>
    ''' Find that selects the match unless NoHighlight is given, as the Windows control does; Mono's
    ''' RichTextBox.Find leaves the selection unchanged, which would keep Highlight searching at
    ''' the same place for ever.
    ''' </summary>
    Public Shadows Function Find(ByVal str As String, ByVal start As Integer, ByVal options As RichTextBoxFinds) As Integer
        Dim index As Integer = MyBase.Find(str, start, options)
        If index > -1 AndAlso (options And RichTextBoxFinds.NoHighlight) = 0 Then
            Me.Select(index, str.Length)
        End If
        Return index
    End Function

    Private Function GetScrollInfo(ByVal hWnd As IntPtr, ByVal fnBar As ScrollBarTypes, ByRef lpsi As SCROLLINFO) As Boolean
        If m_blnHasUser32 Then Return NativeGetScrollInfo(hWnd, fnBar, lpsi)
        Return False
    End Function

    Private Function LockWindowUpdate(ByVal hWndLock As IntPtr) As Boolean
        If m_blnHasUser32 Then Return NativeLockWindowUpdate(hWndLock)
        Return False
    End Function

    Private Function GetScrollRange(ByVal hWnd As IntPtr, ByVal nBar As Integer, ByRef lpMinPos As Integer, ByRef lpMaxPos As Integer) As Boolean
        If m_blnHasUser32 Then Return NativeGetScrollRange(hWnd, nBar, lpMinPos, lpMaxPos)
        Return False
    End Function

End Class
End Namespace
