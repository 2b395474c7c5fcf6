Imports GenXPlotIV.Trends
Imports System.ComponentModel
Imports System.Text
Imports SOLVEREX.Controls.DevExpressExtensions.PropertyGrid
Imports Melvevan.Libraries.VelviTia.Extensions
''' <summary>
''' Lists every trend type as a template and keeps the applied trends as list items whose Tag holds
''' the trend object itself. The caller must set ExistingTrends before showing the form, because
''' Shown lists those same objects, so property-grid edits change them directly. Apply creates a new
''' instance of the chosen type, and Remove takes it out of the list. SyncTrends copies the list
''' back into ExistingTrends and raises TrendsChanged. SetApplyButtonState must run after every list
''' change so Singular trends can't be applied twice.
''' </summary>
Public Class frmAppliedTrends

    ''' <summary>
    ''' Filled on Load and read on Shown. Its objects only act as templates and supply the name,
    ''' description and URL.
    ''' </summary>
    Private m_lstAvailableTrends As IEnumerable(Of BaseLineTrend)

    Public Event TrendsChanged()
    ''' <summary>
    ''' Cleared and refilled by SyncTrends, so any binding on the caller's side sees the dialog's
    ''' list in display order.
    ''' </summary>
    Public Property ExistingTrends As BindingList(Of BaseLineTrend)

    Private Sub frmAppliedTrends_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'let's set the collection
        m_lstAvailableTrends = ReflectiveEnumerator.GetEnumerableOfType(Of BaseLineTrend)(False)
        pg.ApplyDefaultOptions

    End Sub

    Private Sub frmAppliedTrends_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        Dim li As Krypton.Toolkit.KryptonListItem
        Dim pos As Integer
        ' Lower ImportanceLevel values are listed first. Each description is wrapped to 50
        ' characters so it fits as the item's long text.
        For Each tr In m_lstAvailableTrends.OrderBy(Function(t) t.ImportanceLevel)
            li = New Krypton.Toolkit.KryptonListItem(tr.TrendName, WrapText(tr.Description, 50))
            li.Tag = tr
            pos = Me.klstTrends.Items.Add(li)

        Next


        For Each trend In ExistingTrends
            AddAppliedTrend(trend)
        Next


    End Sub

    ''' <summary>
    ''' Returns the new item's index so the caller can select it, which shows the trend in pg.
    ''' </summary>
    Private Function AddAppliedTrend(oTrend As BaseLineTrend) As Integer
        'now let's update the listview
        Dim lsting As New Krypton.Toolkit.KryptonListItem(oTrend.TrendName)
        lsting.Tag = oTrend
        Dim newitem = Me.klstAppliedTrends.Items.Add(lsting)

        Return newitem
    End Function

    ''' <summary>
    ''' Breaks text into lines of about LineLength characters. Each line is added with AppendLine,
    ''' so the result ends with a line break.
    ''' </summary>
    Public Function WrapText(ByVal Text As String, ByVal LineLength As Integer) As String
        Dim builder As New StringBuilder()

        Text = Trim(Text)
        Dim Tokens() = Text.Split({" "c})
        ' A single word longer than a line is padded and cut into equal slices. For example, 120
        ' chars at 50: CInt(2.4)=2, +1 gives 3 slices, padded to 150.
        If Tokens.Length = 1 And Tokens(0).Length > LineLength Then
            Dim MoreThanOneLine As Integer = CInt(Text.Length / LineLength) + 1
            Text = Text.PadRight(MoreThanOneLine * LineLength)

            For K = 0 To MoreThanOneLine - 1
                Dim pos = K * LineLength
                builder.AppendLine(Text.Substring(pos, LineLength))
            Next

        Else
            Dim LineBuilder As New StringBuilder
            For Each Token In Tokens
                ' The strict < test leaves room for the trailing space. A word goes onto the
                ' current line only while the line length plus the word is below LineLength.
                If LineBuilder.Length + Token.Length < LineLength Then
                    LineBuilder.Append(Token & " ")
                Else
                    If Token.Length > LineLength Then
                        ' The head of the long word fills the rest of the current line. With line
                        ' "ab " (3) and a 60-char word at 50, 47 chars finish this line and 13
                        ' remain.
                        Dim MissingSpace = Token.Substring(0, LineLength - LineBuilder.Length)
                        LineBuilder.Append(MissingSpace)
                        builder.AppendLine(LineBuilder.ToString)
                        LineBuilder = New StringBuilder
                        Token = Token.Substring(MissingSpace.Length, Token.Length - MissingSpace.Length)
                        ' Full LineLength slices are flushed. The last, shorter piece stays in
                        ' LineBuilder so following words can join it.
                        Dim moreRows As Integer = (Token.Length \ LineLength) + 1
                        For MK = 1 To moreRows
                            If MK = moreRows Then
                                LineBuilder.Append(Token & " ")
                            Else
                                MissingSpace = Token.Substring(0, LineLength)
                                LineBuilder.Append(MissingSpace)
                                builder.AppendLine(LineBuilder.ToString)
                                LineBuilder = New StringBuilder
                                Token = Token.Substring(MissingSpace.Length, Token.Length - MissingSpace.Length)
                            End If
                        Next

                    Else
                        builder.AppendLine(LineBuilder.ToString)
                        LineBuilder = New StringBuilder(Token & " ")
                    End If
                End If
            Next
            ' Flushes the last partial line, which the loop never writes out.
            If LineBuilder.Length > 0 Then
                builder.AppendLine(LineBuilder.ToString)
            End If
        End If
        Return builder.ToString

    End Function

    Private Sub SyncTrends()
        ' Rebuilt from scratch, so removed trends disappear and the order matches the list.
        Me.ExistingTrends.Clear()

        For Each item As Krypton.Toolkit.KryptonListItem In Me.klstAppliedTrends.Items
            Me.ExistingTrends.Add(CType(item.Tag, BaseLineTrend))
        Next

        RaiseEvent TrendsChanged()
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        SyncTrends()
    End Sub

    Private Sub cmdApply_Click(sender As Object, e As EventArgs) Handles cmdApply.Click
        SyncTrends()
    End Sub

    Private Sub klnkMoreInfo_LinkClicked(sender As Object, e As EventArgs) Handles klnkMoreInfo.LinkClicked
        ' The link is only enabled when the selected trend has a non-empty URL.
        If Not IsNothing(Me.klstTrends.SelectedItem) Then
            Dim selItem = CType(Me.klstTrends.SelectedItem, Krypton.Toolkit.KryptonListItem)
            Process.Start(CType(selItem.Tag, BaseLineTrend).URL)
        End If
    End Sub

    Private Sub klstAppliedTrends_SelectedIndexChanged(sender As Object, e As EventArgs) Handles klstAppliedTrends.SelectedIndexChanged
        If Not IsNothing(Me.klstAppliedTrends.SelectedItem) Then
            Dim selItem = CType(Me.klstAppliedTrends.SelectedItem, Krypton.Toolkit.KryptonListItem)
            Me.pg.SelectedObject = selItem.Tag
            Me.kbtnRemove.Enabled = True
        Else
            Me.kbtnRemove.Enabled = False
        End If
    End Sub

    Private Sub klstTrends_SelectedIndexChanged(sender As Object, e As EventArgs) Handles klstTrends.SelectedIndexChanged
        SetApplyButtonState()
    End Sub

    Private Sub SetApplyButtonState()
        Dim bEnable As Boolean
        If Not IsNothing(Me.klstTrends.SelectedItem) Then
            Dim oTrend = CType(CType(Me.klstTrends.SelectedItem, Krypton.Toolkit.KryptonListItem).Tag, BaseLineTrend)

            Me.klnkMoreInfo.Enabled = oTrend.URL <> ""


            ' A Singular trend may be applied once. Other trends can be added any number of times.
            If oTrend.Singular Then
                bEnable = Not AlreadyApplied(oTrend)
            Else
                bEnable = True
            End If
        End If
        Me.kbtnApply.Enabled = bEnable
    End Sub

    ''' <summary>
    ''' Compares exact runtime types, so a subclass counts as a different trend. Returns False when
    ''' no applied item has that type.
    ''' </summary>
    Private Function AlreadyApplied(oTrend As BaseLineTrend) As Boolean
        For Each item As Krypton.Toolkit.KryptonListItem In Me.klstAppliedTrends.Items
            If item.Tag.GetType Is oTrend.GetType Then
                Return True
            End If
        Next
    End Function

    Private Sub kbtnApply_Click(sender As Object, e As EventArgs) Handles kbtnApply.Click
        Dim oTemplate = CType(CType(Me.klstTrends.SelectedItem, Krypton.Toolkit.KryptonListItem).Tag, BaseLineTrend)
        ' Creates a fresh object with the type's parameterless constructor so each applied trend
        ' has its own settings. Selecting its index raises SelectedIndexChanged, which loads it
        ' into pg and enables Remove.
        Dim ToApply = CType(Activator.CreateInstance(oTemplate.GetType), BaseLineTrend)
        Me.klstAppliedTrends.SelectedIndex = Me.AddAppliedTrend(ToApply)
        SetApplyButtonState()
    End Sub

    Private Sub kbtnRemove_Click(sender As Object, e As EventArgs) Handles kbtnRemove.Click
        ' Remove is only enabled while an item is selected. Refreshing the Apply state afterwards
        ' lets a removed Singular trend be applied again.
        Me.klstAppliedTrends.Items.RemoveAt(Me.klstAppliedTrends.SelectedIndex)
        Me.kbtnRemove.Enabled = Not IsNothing(Me.klstAppliedTrends.SelectedItem)
        SetApplyButtonState()
    End Sub


    Private Sub pg_CellValueChanged(sender As Object, e As DevExpress.XtraVerticalGrid.Events.CellValueChangedEventArgs) Handles pg.CellValueChanged
        If Not IsNothing(Me.klstAppliedTrends.SelectedItem) Then
            Dim selItem = CType(Me.klstAppliedTrends.SelectedItem, Krypton.Toolkit.KryptonListItem)
            Dim oTrend = CType(selItem.Tag, BaseLineTrend)
            ' pg edits the Tag object in place, so the shown name is read again in case a setting
            ' changed TrendName.
            selItem.ShortText = oTrend.TrendName
            Me.klstAppliedTrends.Refresh()
        End If
    End Sub
End Class
