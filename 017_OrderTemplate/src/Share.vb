' Shared helpers that read a form's layout into model collections. Caption treats MyTextBox
' specially and uses Text for other controls. DataGrid finds a grid among a parent's direct
' children. BiaoTous turns those children into header records, and BiaoTis turns that grid's
' columns into title records.
Imports Common
Imports Control

Friend Class Share

#Region "控件自定义属性"

    Shared Property Caption(ByVal con As System.Windows.Forms.Control) As String
        Get
            ' The exact-type comparison means a subclass of MyTextBox falls to the Text branch.
            If con.GetType Is GetType(MyTextBox) Then
                Dim t As MyTextBox = con
                Return t.Caption
            Else
                Return con.Text
            End If
        End Get
        Set(ByVal value As String)
            If con.GetType Is GetType(MyTextBox) Then
                Dim t As MyTextBox = con
                t.Caption = value
            Else
                con.Text = value
            End If
        End Set
    End Property

#End Region

#Region "特殊对象的自定义属性"
    Shared ReadOnly Property DataGrid(ByVal ParentObject As System.Windows.Forms.Control) As MyDataGridView
        Get
            Dim dgv As MyDataGridView = Nothing
            ' Only direct children are searched, not nested containers; the first match wins, and
            ' Nothing is returned when none exists.
            For Each con As System.Windows.Forms.Control In ParentObject.Controls
                If con.GetType Is GetType(MyDataGridView) Then
                    dgv = con
                    Exit For
                End If
            Next
            Return dgv
        End Get
    End Property
    Shared ReadOnly Property BiaoTous(ByVal ParentObject As System.Windows.Forms.Control) As Model.BiaoTouInfoCollection
        Get
            Dim bts As New Model.BiaoTouInfoCollection
            For Each con As System.Windows.Forms.Control In ParentObject.Controls
                ' Every child control becomes a record, whatever its type.
                Dim bt As New Model.BiaoTouInfo(con)
                bts.Add(bt)
            Next
            ' Sorting and then renumbering compacts tab indexes to consecutive positions, e.g. 3,
            ' 7, 9 become 0, 1, 2.
            ListHelper.Sort(bts, Model.BiaoTouInfo.PN.A09_iTabIndex)
            For Each bt As Model.BiaoTouInfo In bts
                bt.A09_iTabIndex = bts.IndexOf(bt)
            Next
            Return bts
        End Get
    End Property
    Shared ReadOnly Property BiaoTis(ByVal ParentObject As System.Windows.Forms.Control) As Model.BiaoTiInfoCollection
        Get
            Dim bts As New Model.BiaoTiInfoCollection
            Dim dgv As MyDataGridView = DataGrid(ParentObject)
            ' Without a grid, an empty collection is returned.
            If Not dgv Is Nothing Then
                ' Columns are read in collection order; DisplayIndex keeps the on-screen order
                ' separately.
                For Each col As DataGridViewColumn In dgv.Columns
                    Dim bt As New Model.BiaoTiInfo
                    bt.A03_cColumnId = col.Name
                    bt.A04_cHeader = col.HeaderText
                    bt.A05_iWidth = col.Width
                    bt.A06_iDisplayIndex = col.DisplayIndex
                    bt.A07_bShow = col.Visible
                    bts.Add(bt)
                Next
            End If
            Return bts
        End Get
    End Property

#End Region

End Class
