''' <summary>
''' Copies price rows from one code to another and fills in only the items the target lacks. The
''' iType value, passed to the constructor, picks the mode. It attaches the same chooser handlers to
''' both code boxes and later selects which copy method btnCopy_Click runs. Mode 0 copies customer
''' prices, mode 1 copies prices keyed by A08_cCusCCode, and mode 2 copies vendor prices. Each copy
''' method reads the source and target lists and inserts only those source rows whose A16_cInvCode
''' has no row in the target.
''' </summary>
Friend Class frmCopy
    Private Property iType() As Int32
        Get
            Return _iType
        End Get
        Set(ByVal value As Int32)
            _iType = value
            ' Values must match the Case branches in btnCopy_Click. Any other value attaches no
            ' handlers and copies nothing.
            Select Case value
                Case 0
                    ChooseForm.Base.CustomerVendor.addHandlers(txtCode1, ChooseForm.ShowWay.Code, False, True)
                    ChooseForm.Base.CustomerVendor.addHandlers(txtCode2, ChooseForm.ShowWay.Code, False, True)
                Case 1
                    ChooseForm.Base.GradeBase.addHandlers(txtCode1, ChooseForm.ShowWay.Code, Model.Constant.GradeBaseType.A02_客户分类, True)
                    ChooseForm.Base.GradeBase.addHandlers(txtCode2, ChooseForm.ShowWay.Code, Model.Constant.GradeBaseType.A02_客户分类, True)
                Case 2
                    ChooseForm.Base.CustomerVendor.addHandlers(txtCode1, ChooseForm.ShowWay.Code, True, True)
                    ChooseForm.Base.CustomerVendor.addHandlers(txtCode2, ChooseForm.ShowWay.Code, True, True)
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Set only through the iType property, so that the handlers are attached whenever the mode is
    ''' stored.
    ''' </summary>
    Private _iType As Int32

    ''' <summary>
    ''' InitializeComponent must run first, because the iType setter attaches handlers to txtCode1
    ''' and txtCode2, which that call creates.
    ''' </summary>
    Sub New(ByVal iType As Int32)

        ' 此调用为设计器所必需。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.iType = iType
    End Sub
    Private Sub frmCopy_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' Shows the message for the first failing check only: the source is checked, then the target,
    ''' then whether the two are equal. Only an empty Text counts as missing.
    ''' </summary>
    Private Function CheckData() As Boolean
        Dim bRtn As Boolean = True
        If Me.txtCode1.Text = "" Then
            Common.Debug.myMsg("[" + txtCode1.Caption + "]必填", "提示")
            bRtn = False
        ElseIf Me.txtCode2.Text = "" Then
            Common.Debug.myMsg("[" + txtCode2.Caption + "]必填", "提示")
            bRtn = False
        ElseIf Me.txtCode1.Text = Me.txtCode2.Text Then
            Common.Debug.myMsg("[" + txtCode1.Caption + "]与[" + txtCode2.Caption + "]不能相同", "提示")
            bRtn = False
        Else

        End If
        Return bRtn
    End Function
    Private Sub CopyCus(ByVal cCode1 As String, ByVal cCode2 As String)
        Dim db As BLL.Base.CustomerVendor = New BLL.Base.CustomerVendor
        Dim prices1 As Model.Base.CustomerVendor.PriceInfoCollection = db.getCusPrices(cCode1)
        ' The target list is read once before the loop, so the skip check does not see rows this
        ' loop inserts. Existing target prices are never overwritten.
        Dim prices2 As Model.Base.CustomerVendor.PriceInfoCollection = db.getCusPrices(cCode2)
        For Each xPrice As Model.Base.CustomerVendor.PriceInfo In prices1
            If prices2.byInv(xPrice.Nuke.A16_cInvCode) Is Nothing Then
                ' The source record is reused with only the customer code replaced, then inserted
                ' as the target's price.
                xPrice.Nuke.A02_cCusCode = cCode2
                db.InsertPriceInfo(xPrice)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Works the same way as CopyCus, but reads lists with getCusCPrices and rewrites A08_cCusCCode
    ''' on each copied record.
    ''' </summary>
    Private Sub CopyCusC(ByVal cCode1 As String, ByVal cCode2 As String)
        Dim db As BLL.Base.CustomerVendor = New BLL.Base.CustomerVendor
        Dim prices1 As Model.Base.CustomerVendor.PriceInfoCollection = db.getCusCPrices(cCode1)
        Dim prices2 As Model.Base.CustomerVendor.PriceInfoCollection = db.getCusCPrices(cCode2)
        For Each xPrice As Model.Base.CustomerVendor.PriceInfo In prices1
            ' For example, if the source has items X and Y and the target already has Y, only X is
            ' inserted, and the target's Y price stays unchanged.
            If prices2.byInv(xPrice.Nuke.A16_cInvCode) Is Nothing Then
                xPrice.Nuke.A08_cCusCCode = cCode2
                db.InsertPriceInfo(xPrice)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Works the same way as CopyCus, but reads vendor lists and writes the target code into
    ''' A10_cVenCode.
    ''' </summary>
    Private Sub CopyVen(ByVal cCode1 As String, ByVal cCode2 As String)
        Dim db As BLL.Base.CustomerVendor = New BLL.Base.CustomerVendor
        Dim prices1 As Model.Base.CustomerVendor.PriceInfoCollection = db.getVenPrices(cCode1)
        Dim prices2 As Model.Base.CustomerVendor.PriceInfoCollection = db.getVenPrices(cCode2)
        For Each xPrice As Model.Base.CustomerVendor.PriceInfo In prices1
            If prices2.byInv(xPrice.Nuke.A16_cInvCode) Is Nothing Then
                xPrice.Nuke.A10_cVenCode = cCode2
                db.InsertPriceInfo(xPrice)
            End If
        Next
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        ' Validation runs before the cursor changes and before any database read, so bad input
        ' shows only its message.
        If Not CheckData() Then Return
        ' Each row is inserted separately, so a failure part way leaves earlier rows in place. A
        ' rerun skips those rows.
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim cCode1 As String = txtCode1.Text
            Dim cCode2 As String = txtCode2.Text
            Select Case iType
                Case 0
                    CopyCus(cCode1, cCode2)
                Case 1
                    CopyCusC(cCode1, cCode2)
                Case 2
                    CopyVen(cCode1, cCode2)
            End Select
            ' This message is also shown when iType matched no branch.
            Common.Debug.myMsg("执行完毕", "提示")
        Catch ex As Exception
            ' Any exception from a read or an insert ends the copy and is shown as a message, and
            ' the Finally block still restores the cursor.
            Common.Debug.myMsg(ex.Message, "提示")
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
