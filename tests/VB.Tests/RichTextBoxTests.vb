Imports Weldazo.Windows.Forms

''' <summary>Hit highlighting of the VB RichTextBox (MessageHeaderView shows headers in it).</summary>
Public Class RichTextBoxTests

    Private Shared Function NewBox(ByVal p_strText As String) As RichTextBox
        Dim box As New RichTextBox()
        box.CreateControl()
        box.Text = p_strText
        Return box
    End Function

    Private Shared Function BackColorAt(ByVal box As RichTextBox, ByVal p_start As Integer, ByVal p_length As Integer) As Color
        box.Select(p_start, p_length)
        Return box.SelectionBackColor
    End Function

    <Fact>
    Public Sub Highlight_MarksEveryMatch_RestoresSelection_ClearBackColorRemovesIt()
        Using box As RichTextBox = NewBox("Received: from mx by mx")
            box.Select(2, 1)
            Dim hits As New List(Of SelectionIndex)
            box.Highlight("mx", Color.Yellow, False, False, hits)

            Assert.Equal({15, 21}, hits.ConvertAll(Function(h) h.m_start).ToArray())
            Assert.True(hits.TrueForAll(Function(h) h.m_length = 2))
            Assert.Equal(2, box.SelectionStart)
            Assert.Equal(1, box.SelectionLength)
            Assert.Equal(Color.Yellow.ToArgb(), BackColorAt(box, 21, 2).ToArgb())

            box.ClearBackColor()
            Assert.NotEqual(Color.Yellow.ToArgb(), BackColorAt(box, 21, 2).ToArgb())

            ' The recorded list puts the colours back.
            box.Highlight(hits)
            Assert.Equal(Color.Yellow.ToArgb(), BackColorAt(box, 15, 2).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub Highlight_IgnoringSpaces_MatchesAcrossExtraSpaces_CaseAndWholeWordOptions()
        Using box As RichTextBox = NewBox("Foo  bar x foobar")
            Dim hits As New List(Of SelectionIndex)
            box.Highlight("foo bar", Color.Red, False, False, hits, True)
            Assert.Equal(2, hits.Count)
            Assert.Equal(0, hits(0).m_start)
            Assert.Equal(8, hits(0).m_length)
            Assert.Equal(11, hits(1).m_start)
            Assert.Equal(Color.Red.ToArgb(), BackColorAt(box, 11, 6).ToArgb())

            Dim caseHits As New List(Of SelectionIndex)
            box.Highlight("Foo", Color.Red, True, False, caseHits)
            Assert.Single(caseHits)

            Dim wordHits As New List(Of SelectionIndex)
            box.Highlight("foo", Color.Red, False, True, wordHits)
            Assert.Single(wordHits)
        End Using
    End Sub

End Class
