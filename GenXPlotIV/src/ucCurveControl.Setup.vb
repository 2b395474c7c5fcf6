Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports Melvevan.Libraries.VelviTia
Imports GenAnalysis.Lib

Partial Public Class ucCurveControl
    Inherits System.Windows.Forms.UserControl

    Private Sub acbY_FilterChanged() Handles acbY.FilterChanged
        ' The filter definition and its enabled flag are written between BeginUpdate and
        ' EndUpdate, so the main series settings take both changes together as one update instead
        ' of reacting to each assignment on its own.
        _curveSettings.Main.BeginUpdate()
        _curveSettings.Main.FilterDefinition = acbY.FilterDefinition
        _curveSettings.Main.ApplyLocalFilter = acbY.FilterEnabled
        _curveSettings.Main.EndUpdate(False)
    End Sub

    Public Property AllowYSort As Boolean = True

    Public Sub New()
        ' InitializeComponent has to run first, because every control used below is created there.
        Me.InitializeComponent()
        ' Filtering is turned off for the colour, symbol and size attribute pickers, so
        ' acbY_FilterChanged is the only place here that copies a picker's filter into the curve
        ' settings.
        acbColor.AllowFiltering = False
        acbSymbol.AllowFiltering = False
        pacSizeAttr.AllowFiltering = False

        'load list of options
        m_lstOptions = New List(Of OptionsBinder)
        ' Each CurveOptions value that IsValidOption accepts becomes one binder, and every binder
        ' starts with Enabled set to False. The checked state only comes from the bindings set up
        ' below.
        For Each flg In [Enum].GetValues(GetType(Enums.CurveOptions))
            Dim flag = CType(flg, Enums.CurveOptions)
            If Not IsValidOption(flag) Then Continue For
            m_lstOptions.Add(New OptionsBinder With {.Enabled = False, .Flag = flag})
        Next
        ' The list is bound to the binders ordered by Description, so the items appear
        ' alphabetically by their text while m_lstOptions keeps the enum order.
        lstOptions.DataSource = m_lstOptions.OrderBy(Function(x) x.Description).ToList()
        ' Each item shows its Description, its check box is bound to Enabled, and its value is the
        ' CurveOptions flag. The check box state and the binder's Enabled value therefore stay
        ' linked through the data binding.
        lstOptions.DisplayMember = NameOf(OptionsBinder.Description)
        lstOptions.CheckMember = NameOf(OptionsBinder.Enabled)
        lstOptions.ValueMember = NameOf(OptionsBinder.Flag)
    End Sub

End Class
