Namespace Weldazo.Windows.Forms
''' <summary>
''' Add highligting support to RichTextBox.
''' </summary>
<System.ComponentModel.DesignerCategory("UserControl")>
Public Class RichTextBox
    Inherits System.Windows.Forms.RichTextBox


    ''' <summary>
    ''' Field order and sizes must stay as they are, because this structure is marshalled
    ''' sequentially by reference to SendMessage. cbSize is taken from Marshal.SizeOf so it always
    ''' matches this layout.
    ''' </summary>
    Private Structure CharFormat2
        Public cbSize As Integer
        Public dwMask As Integer
        Public dwEffects As Integer
        Public yHeight As Integer
        Public yOffset As Integer
        Public crTextColor As Integer
        Public bCharSet As Byte
        Public bPitchAndFamily As Byte
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=32)> Public szFaceName As String
        Public wWeight As Short
        Public sSpacing As Short
        Public crBackColor As Integer
        Public lcid As Integer
        Public dwReserved As Integer
        Public sStyle As Short
        Public wKerning As Short
        Public bUnderlineType As Byte
        Public bAnimation As Byte
        Public bRevAuthor As Byte
        Public bReserved1 As Byte
    End Structure

    Private Enum EMFlags As Integer
        EM_SETSCROLLPOS = 1246
    End Enum
    Private Enum ScrollBarFlags As Integer
        SBS_HORZ = &H0
        SBS_VERT = &H1
        SBS_TOPALIGN = &H2
        SBS_LEFTALIGN = &H2
        SBS_BOTTOMALIGN = &H4
        SBS_RIGHTALIGN = &H4
        SBS_SIZEBOXTOPLEFTALIGN = &H2
        SBS_SIZEBOXBOTTOMRIGHTALIGN = &H4
        SBS_SIZEBOX = &H8
        SBS_SIZEGRIP = &H10
    End Enum
    Private Enum ScrollBarInfoFlags As Integer
        SIF_RANGE = &H1
        SIF_PAGE = &H2
        SIF_POS = &H4
        SIF_DISABLENOSCROLL = &H8
        SIF_TRACKPOS = &H10
        ''' <summary>
        ''' SIF_ALL is &amp;H17, which is RANGE &amp;H1 + PAGE &amp;H2 + POS &amp;H4 + TRACKPOS
        ''' &amp;H10. It leaves out SIF_DISABLENOSCROLL.
        ''' </summary>
        SIF_ALL = &H17
    End Enum

    ''' <summary>
    ''' The scrolling info structure.
    ''' </summary>
    Private Structure SCROLLINFO
        Public cbSize As Integer
        Public fMask As ScrollBarInfoFlags
        Public nMin, nMax, nPage, nPos, nTrackPos As Integer
    End Structure
    Private Enum ScrollBarTypes As Integer
        SB_HORZ = &H0
        SB_VERT = &H1
        SB_CTL = &H2
        SB_BOTH = &H3
    End Enum

    <Runtime.InteropServices.DllImport("user32", EntryPoint:="SendMessageA", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
    Private Shared Function NativeSendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByRef lParam As CharFormat2) As Boolean
    End Function
    <Runtime.InteropServices.DllImport("user32", EntryPoint:="GetScrollInfo", ExactSpelling:=True, CharSet:=Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function NativeGetScrollInfo(ByVal hWnd As IntPtr, ByVal fnBar As ScrollBarTypes, ByRef lpsi As SCROLLINFO) As Boolean
    End Function
    ''' <summary>
    ''' To avoid flickering during update.
    ''' </summary>
    <Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="LockWindowUpdate", ExactSpelling:=True, CharSet:=Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function NativeLockWindowUpdate(ByVal hWndLock As IntPtr) As Boolean
    End Function
    ''' <summary>
    ''' Get the range of a scroll bar.
    ''' </summary>
    <Runtime.InteropServices.DllImport("user32", EntryPoint:="GetScrollRange", ExactSpelling:=True, CharSet:=Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function NativeGetScrollRange(ByVal hWnd As IntPtr, ByVal nBar As Integer, ByRef lpMinPos As Integer, ByRef lpMaxPos As Integer) As Boolean
    End Function

    ''' <summary>
    ''' POINT is a class, so passing it ByVal still hands the native side a pointer to its
    ''' sequential x, y fields.
    ''' </summary>
    <Runtime.InteropServices.DllImport("user32", EntryPoint:="SendMessageA", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
    Private Shared Function NativeSendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As POINT) As IntPtr
    End Function

    ''' <summary>
    ''' Reads or sets the background colour of the current selection only. The same mask value is
    ''' used in both directions.
    ''' </summary>
    Public Shadows Property SelectionBackColor As Color
        Get

            Dim selectionCharFormat As New CharFormat2
            selectionCharFormat.dwMask = 67108864
            selectionCharFormat.cbSize = Runtime.InteropServices.Marshal.SizeOf(selectionCharFormat)
            SendMessage(Me.Handle, &H43A, 1, selectionCharFormat)

            Return System.Drawing.ColorTranslator.FromOle(selectionCharFormat.crBackColor)
        End Get
        Set(ByVal value As Color)

            Dim selectionCharFormat As New CharFormat2
            selectionCharFormat.crBackColor = System.Drawing.ColorTranslator.ToOle(value)
            selectionCharFormat.dwMask = 67108864
            selectionCharFormat.cbSize = Runtime.InteropServices.Marshal.SizeOf(selectionCharFormat)
            SendMessage(Me.Handle, &H444, 1, selectionCharFormat)

        End Set
    End Property

    ''' <summary>
    ''' With ClearAll True the whole text is cleared. With False only the current selection is
    ''' cleared. The caret, selection and scroll position are put back either way.
    ''' </summary>
    Public Sub ClearBackColor(Optional ClearAll As Boolean = True)

        LockWindowUpdate(Me.Handle)
        Me.SuspendLayout()

        ' Scroll positions are read before SelectAll, because changing the selection can move the
        ' view.
        Dim vertPos As Integer = GetScrollBarPos(Me.Handle, ScrollBarTypes.SB_VERT)
        Dim horzPos As Integer = GetScrollBarPos(Me.Handle, ScrollBarTypes.SB_HORZ)

        Dim tmp_start As Integer = Me.SelectionStart
        Dim tmp_length As Integer = Me.SelectionLength

        If ClearAll Then
            Me.SelectAll()
        End If

        Dim selectionCharFormat As New CharFormat2
        selectionCharFormat.crBackColor = &HFFFFFFFF
        selectionCharFormat.dwMask = 67108864
        selectionCharFormat.dwEffects = CFE_AUTOBACKCOLOR
        selectionCharFormat.cbSize = Runtime.InteropServices.Marshal.SizeOf(selectionCharFormat)

        SendMessage(Me.Handle, &H444, 1, selectionCharFormat)

        ' The selection is restored before the scroll position. Setting the selection can scroll,
        ' and EM_SETSCROLLPOS then returns the view to where it was.
        Me.SelectionStart = tmp_start
        Me.SelectionLength = tmp_length

        ' x is the horizontal position and y is the vertical one.
        SendMessage(Me.Handle, EMFlags.EM_SETSCROLLPOS, 0, New POINT(horzPos, vertPos))

        Me.ResumeLayout()
        ' Passing IntPtr.Zero releases the lock taken at the start. Every path must reach this
        ' line, or the window stops repainting.
        LockWindowUpdate(IntPtr.Zero)

    End Sub

    ''' <summary>
    ''' The position of a scroll bar. The position is relative to the minimum position value.
    ''' </summary>
    Private Function GetScrollBarPos(ByVal hWnd As IntPtr, ByVal BarType As ScrollBarTypes) As Integer
        ' Only SIF_POS is requested, so only nPos is filled in. If GetScrollInfo fails, nPos keeps
        ' its initial 0.
        Dim _scrollInfo As New SCROLLINFO
        _scrollInfo.fMask = ScrollBarInfoFlags.SIF_POS
        _scrollInfo.cbSize = Runtime.InteropServices.Marshal.SizeOf(_scrollInfo)
        GetScrollInfo(hWnd, BarType, _scrollInfo)
        Return _scrollInfo.nPos
    End Function

    <Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
    Private Class POINT
        Public x As Integer
        Public y As Integer

        Public Sub New()
        End Sub
        Public Sub New(ByVal x As Integer, ByVal y As Integer)
            Me.x = x
            Me.y = y
        End Sub
    End Class

    ''' <summary>
    ''' Highlight FindWhat
    ''' </summary>
    ''' <param name="FindWhat">The string to Highlight.</param>
    ''' <param name="Highlight">The highlight color.</param>
    ''' <param name="MatchCase">Match case flag.</param>
    ''' <param name="MatchWholeWord">Match whole word flag.</param>
    Public Sub Highlight(
                         ByVal FindWhat As String,
                         ByVal Highlight As Drawing.Color,
                         ByVal MatchCase As Boolean,
                         ByVal MatchWholeWord As Boolean,
                         ByRef p_ListselectionIndexList As System.Collections.Generic.List(Of SelectionIndex),
                         Optional ByVal f_ignoreSpaces As Boolean = False)

        ' Matches are appended to the caller's list, which is never cleared here and must not be
        ' Nothing.
        LockWindowUpdate(Me.Handle)
        Me.SuspendLayout()
        Dim lpos As Integer = GetScrollBarPos(Me.Handle, ScrollBarTypes.SB_VERT)
        Dim hpos As Integer = GetScrollBarPos(Me.Handle, ScrollBarTypes.SB_HORZ)

        Dim tmp_start As Integer = Me.SelectionStart
        Dim tmp_length As Integer = Me.SelectionLength
        Dim currentIndex As Integer = 0
        Dim indexToText As Integer

        Dim s_findStringWithOutSpaces As String
        Dim fileContinue As Boolean
        Dim s_tempFindWhat As String
        Dim ls_wordArray() As String

        Dim options As RichTextBoxFinds

        Dim i_lengthOfMatchFinds As Integer

        i_lengthOfMatchFinds = FindWhat.Length

        If (MatchCase) Then
            options = options Or RichTextBoxFinds.MatchCase
        End If

        If (MatchWholeWord) Then
            options = options Or RichTextBoxFinds.WholeWord
        End If

        ' When f_ignoreSpaces is False, the space-insensitive loop is skipped. Both paths end at
        ' __RestoreSelection.
        If f_ignoreSpaces = False Then
            GoTo __NormalStringCheck
        Else

            ' FindWhat must contain at least one non-space character here, since ls_wordArray(0)
            ' is read below.
            ls_wordArray = FindWhat.Split(New String() {" "}, StringSplitOptions.RemoveEmptyEntries)
            fileContinue = False

        End If


        While fileContinue OrElse Me.Text.Length <> currentIndex

            Dim i = 0
            ' NoHighlight keeps the selection unchanged. This call only locates a candidate start
            ' for the first word, without the case or whole-word options.
            indexToText = Find(ls_wordArray(0), currentIndex, RichTextBoxFinds.NoHighlight)
            Dim foundIndex As Int32

            If indexToText > -1 Then
                ' For example, "foo bar" becomes "foobar".
                s_findStringWithOutSpaces = FindWhat.Replace(" ", "")

                s_tempFindWhat = String.Empty

                Dim s_longstringToCheckAgainstwhatWeare_Searching As String = String.Empty

                ' Characters are collected from the candidate start until the non-space count
                ' reaches the target length, with spaces kept in the raw string. For example, with
                ' text "foo  bar x" and target "foobar", the raw string is "foo  bar" (8 chars).
                While s_tempFindWhat.Length < s_findStringWithOutSpaces.Length AndAlso Text.Length > indexToText + s_longstringToCheckAgainstwhatWeare_Searching.Length
                    Dim c As Char = Text(indexToText + s_longstringToCheckAgainstwhatWeare_Searching.Length)
                    If c <> " "c Then
                        s_tempFindWhat &= c
                    End If
                    s_longstringToCheckAgainstwhatWeare_Searching += c
                End While

                ' This comparison ignores case. MatchCase and MatchWholeWord are applied by the
                ' Find on the next line.
                If String.Compare(s_tempFindWhat, s_findStringWithOutSpaces, True) = 0 Then

                    foundIndex = Find(s_longstringToCheckAgainstwhatWeare_Searching, currentIndex, options)
                    If foundIndex > -1 AndAlso Text.Length <> currentIndex Then

                        p_ListselectionIndexList.Add(New SelectionIndex(Me.SelectionStart, s_longstringToCheckAgainstwhatWeare_Searching.Length, Highlight))
                        SelectionBackColor = Highlight
                        ' Searching resumes at the end of the match, so matches never overlap. A
                        ' match at 10 with length 6 resumes at 16.
                        currentIndex = Me.SelectionStart + SelectionLength

                    Else
                        Exit While
                    End If

                Else
                    ' On a mismatch the search moves forward one character at a time.
                    currentIndex = currentIndex + 1
                End If


            Else
                Exit While
            End If
        End While

        GoTo __RestoreSelection


__NormalStringCheck:
        While True

            Dim foundIndex As Int32

            ' Without NoHighlight, Find selects the match. SelectionStart and SelectionLength then
            ' describe it.
            foundIndex = Find(FindWhat, currentIndex, options)
            If foundIndex > -1 AndAlso Text.Length <> currentIndex Then

                p_ListselectionIndexList.Add(New SelectionIndex(Me.SelectionStart, FindWhat.Length, Highlight))
                SelectionBackColor = Highlight
                currentIndex = Me.SelectionStart + SelectionLength

            Else
                Exit While
            End If
        End While

__RestoreSelection:
        Me.SelectionStart = tmp_start
        Me.SelectionLength = tmp_length

        SendMessage(Me.Handle, EMFlags.EM_SETSCROLLPOS, 0, New POINT(hpos, lpos))

        Me.ResumeLayout()
        LockWindowUpdate(IntPtr.Zero)

    End Sub


    ''' <summary>
    ''' Reapplies recorded colours. Offsets are character positions from when they were recorded, so
    ''' later edits to the text shift them.
    ''' </summary>
    Public Sub Highlight(ByVal p_ListselectionIndexList As System.Collections.Generic.List(Of SelectionIndex))

        LockWindowUpdate(Me.Handle)
        Me.SuspendLayout()
        Dim lpos As Integer = GetScrollBarPos(Me.Handle, ScrollBarTypes.SB_VERT)
        Dim hpos As Integer = GetScrollBarPos(Me.Handle, ScrollBarTypes.SB_HORZ)

        Dim tmp_start As Integer = Me.SelectionStart
        Dim tmp_length As Integer = Me.SelectionLength

        For Each object_selectionIndex As SelectionIndex In p_ListselectionIndexList

            Me.Select(object_selectionIndex.m_start, object_selectionIndex.m_length)
            SelectionBackColor = object_selectionIndex.m_highlightColor
        Next

        Me.SelectionStart = tmp_start
        Me.SelectionLength = tmp_length

        SendMessage(Me.Handle, EMFlags.EM_SETSCROLLPOS, 0, New POINT(hpos, lpos))

        Me.ResumeLayout()
        LockWindowUpdate(IntPtr.Zero)


    End Sub


    Public Sub ScrollToBottom()
        Dim l_Max As Integer
        Dim l_Min As Integer

        ' Without user32 (Mono on Linux) the caret is moved to the end and scrolled into view.
        If Not m_blnHasUser32 Then Me.Select(Me.TextLength, 0) : Me.ScrollToCaret() : Return

        GetScrollRange(Me.Handle, ScrollBarTypes.SB_VERT, l_Min, l_Max)

        ' The target is the range maximum minus the control height. For example, a maximum of 2000
        ' with a height of 300 gives 1700.
        SendMessage(Me.Handle, EMFlags.EM_SETSCROLLPOS, 0, New POINT(0, l_Max - Me.Height))

    End Sub

    Public Sub ScrollToStart()
        Dim l_Max As Integer
        Dim l_Min As Integer

        ' Without user32 (Mono on Linux) the caret is moved to the start and scrolled into view.
        If Not m_blnHasUser32 Then Me.Select(0, 0) : Me.ScrollToCaret() : Return

        GetScrollRange(Me.Handle, ScrollBarTypes.SB_VERT, l_Min, l_Max)

        SendMessage(Me.Handle, EMFlags.EM_SETSCROLLPOS, 0, New POINT(0, 0))

    End Sub

End Class

''' <summary>
''' One recorded match: start offset, length in characters, and the colour to apply.
''' </summary>
Public Class SelectionIndex

    Public m_start As Integer
    Public m_length As Integer
    Public m_highlightColor As Color

    Sub New(ByVal p_start As Integer, ByVal p_length As Integer, ByVal p_highlightColor As Color)
        m_start = p_start
        m_length = p_length
        m_highlightColor = p_highlightColor
    End Sub
End Class
End Namespace
