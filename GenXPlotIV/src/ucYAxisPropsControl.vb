Imports Melvevan.Libraries.VelviTia.Extensions

Public Class ucYAxisPropsControl
    Inherits UserControl

    ''' <summary>
    ''' Backs one checkbox row: Enabled is bound as the check state and Description as the caption.
    ''' </summary>
    Private NotInheritable Class OptionsBinder
        Inherits Melvevan.Libraries.VelviTia.NotifyPropertyChangedHelper

        Property Enabled As Boolean
        Property Flag As Enums.YAxisOptions

        Public ReadOnly Property Description As String
            Get
                Return Flag.GetDescription
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Holds one binder per axis option except None; the list box shows an ordered view over these
    ''' same objects.
    ''' </summary>
    Private m_lstOptions As List(Of OptionsBinder)

    Private _yAxisProperties As YAxisProperties


    Public Sub New()

        InitializeComponent()

        m_lstOptions = New List(Of OptionsBinder)

        For Each o As Enums.YAxisOptions In [Enum].GetValues(GetType(Enums.YAxisOptions))
            ' None is skipped because HasFlag with a zero flag is always true, so its row would
            ' always show as checked.
            If IsValidOption(o) Then m_lstOptions.Add(New OptionsBinder() With {.Enabled = False, .Flag = o})
        Next

        ' Sorting yields the same binder instances, so SetOptionsList can update m_lstOptions and
        ' the rows follow after a refresh.
        lstOptions.DataSource = m_lstOptions.OrderBy(Function(x) x.Description).ToList()
        lstOptions.DisplayMember = "Description"
        lstOptions.CheckMember = "Enabled"
        lstOptions.ValueMember = "Flag"
    End Sub


    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property AxisProperties As YAxisProperties
        Get
            Return _yAxisProperties
        End Get
        Set(value As YAxisProperties)
            ' Value must not be Nothing and must derive from NotifyPropertyChangedHelper, or the
            ' handler hookup fails.
            _yAxisProperties = value
            AddHandler DirectCast(_yAxisProperties, Melvevan.Libraries.VelviTia.NotifyPropertyChangedHelper).PropertyChanged, AddressOf YAxisPropertyChanged
            grpProperties.Text = String.Format("{0} Axis", _yAxisProperties.DisplayName)
            SetOptionsList()
        End Set
    End Property

    Private Sub ddbTitleandScale_Click(sender As Object, e As EventArgs) Handles ddbTitleandScale.Click

        Dim frm As frmTitlesandScale = New frmTitlesandScale()
        frm.Width = ddbTitleandScale.Width
        ' Opens the dialog just below the button, at the button's width.
        frm.Location = ddbTitleandScale.PointToScreen(New System.Drawing.Point(ddbTitleandScale.Left - 3, ddbTitleandScale.Size.Height))
        ' The dialog edits the shared axis object directly; any change it makes reaches this panel
        ' through YAxisPropertyChanged.
        frm.Initialize("Value", _yAxisProperties)
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Function IsValidOption(e As Enums.YAxisOptions) As Boolean
        Select Case e
            Case Enums.YAxisOptions.None
                Return False
        End Select

        Return True
    End Function

    Private Sub SetOptionsList()
        For Each o In m_lstOptions
            ' For example, if Options holds flags A and B, only rows A and B end up checked.
            o.Enabled = _yAxisProperties.Options.HasFlag(o.Flag)
        Next

        lstOptions.Refresh()
    End Sub

    Private Sub lstOptions_ItemCheck(sender As Object, e As DevExpress.XtraEditors.Controls.ItemCheckEventArgs) Handles lstOptions.ItemCheck

        Dim o As OptionsBinder = DirectCast(lstOptions.GetItem(e.Index), OptionsBinder)

        ' Writes the clicked row's new check state into the axis flags.
        _yAxisProperties.SetFlag(o.Flag, (e.State = CheckState.Checked))
    End Sub

    Private Sub YAxisPropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)

        ' Notifications for any other property are ignored.
        Select Case e.PropertyName
            Case "Title"
                grpProperties.Text = String.Format("{0} Axis", _yAxisProperties.DisplayName)

            Case "Options"
                SetOptionsList()

        End Select
    End Sub

End Class
