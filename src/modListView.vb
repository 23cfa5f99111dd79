''' <summary>
''' Extends the WinForms ListView into a details-view grid whose rows act as check marks, and
''' supplies a numeric column comparer for sorting. ListViewNF sets its painting styles once in the
''' constructor. It treats a row as chosen when the row's text is "√" and paints such rows in the
''' shared highlight colour. The three selection methods only rewrite that text and colour and never
''' touch the control's own selection. ListViewItemComparer orders rows by one column read as
''' integers and can be set as the list's item sorter.
''' </summary>
Module modListView

    Public Class ListViewNF
        Inherits ListView
        ' #= Win32 # LVS_EX_DOUBLEBUFFER + LVS_EX_GRIDLINES + LVS_EX_FULLROWSELECT
        ' 经测试，WM_NOTIFY消息0x14（20）是“选择指定条目”所用的，内置控件正常，只有外置控件不正常
        Public Shared cSelectedItemBackColor As Color = Color.FromArgb(255, 197, 230, 240)
        Public Sub New()
            Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
            '折中的解决方法（既可消除闪烁又保证背景透明）
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            '-> 所有的绘制都在WM_PAINT(WndProc 0x0F)消息中处理，避免和系统冲突
            Me.SetStyle(ControlStyles.EnableNotifyMessage, True)
            Me.FullRowSelect = True
            Me.GridLines = True
            Me.View = View.Details
            ' Applies the styles set above to the already created window handle.
            Me.UpdateStyles()
        End Sub
        Protected Overrides Sub OnNotifyMessage(ByVal m As System.Windows.Forms.Message)
            ' Notifications with message number 0x14 skip the base handler, and all other
            ' notifications pass through unchanged.
            If m.Msg <> &H14 Then
                MyBase.OnNotifyMessage(m)
            End If
        End Sub

        ''' <summary>
        ''' Marks every row with "√" and the highlight colour; ListView's built-in selection state
        ''' is left as it was.
        ''' </summary>
        Public Sub SelectAll()
            If Me.Items.Count > 0 Then
                For Each i As ListViewItem In Me.Items
                    i.Text = "√"
                    i.BackColor = cSelectedItemBackColor
                Next
            End If
        End Sub
        Public Sub SelectReverse()
            If Me.Items.Count > 0 Then
                For Each i As ListViewItem In Me.Items
                    ' Any non-empty text, not only "√", counts as marked, so a row holding other
                    ' text is cleared to "" and white.
                    If String.IsNullOrEmpty(i.Text) Then
                        i.Text = "√"
                        i.BackColor = cSelectedItemBackColor
                    Else
                        i.Text = ""
                        i.BackColor = Color.White
                    End If
                Next
            End If
        End Sub
        Public Sub SelectNone()
            If Me.Items.Count > 0 Then
                For Each i As ListViewItem In Me.Items
                    i.Text = ""
                    i.BackColor = Color.White
                Next
            End If
        End Sub
    End Class

    Public Class ListViewItemComparer
        Implements IComparer
        Private col As Integer
        Private order As SortOrder
        Sub New()
            col = 0
            order = SortOrder.Ascending
        End Sub

        Sub New(ByVal column As Integer, ByVal order As SortOrder)
            col = column
            Me.order = order
        End Sub

        Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            ' Column text must convert with CInt, so numbers compare by value: "10" against "9"
            ' gives 1, where a text comparison would put "10" first. Non-numeric text throws, and
            ' so does a column index past the row's subitems.
            Dim intX As Integer = CInt(CType(x, ListViewItem).SubItems(col).Text)
            Dim returnVal As Integer
            Dim intY As Integer = CInt(CType(y, ListViewItem).SubItems(col).Text)

            If intX > intY Then
                returnVal = 1
            End If

            If intX = intY Then
                returnVal = 0
            End If

            If intX < intY Then
                returnVal = -1
            End If

            ' Descending only flips the sign, so 10 against 9 becomes -1 and equal values stay 0.
            If order = SortOrder.Descending Then
                returnVal *= -1
            End If

            Return returnVal
        End Function
    End Class
End Module
