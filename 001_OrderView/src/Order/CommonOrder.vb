' Designer-side half of a Windows Forms order form. It frees the designer's component container
' when the form is disposed and declares the grid columns and text boxes. These are declared
' WithEvents so handler methods can attach to them through Handles clauses. It also holds two
' private string fields for each form instance.
Imports Control
Imports Common.Format
Imports Common.Check
Imports ListNavigator
Imports Common.Transfer
Imports Common.ChooseForm
Imports System.Windows.Forms
Imports OrderView.Define
Imports Model
Imports Common.ViewByXML

Namespace Order
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class CommonOrder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container can be Nothing when the designer added no non-visual components, and
        ' disposing is False on the finalizer path, where managed objects must not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths so the base form still releases its window handle and child controls.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents colMoney As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTaxRate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTax As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTaxPrice As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTaxMoney As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Custom date column type from the Control namespace rather than a standard text column.
    ''' </summary>
    Friend WithEvents colPlanDate As Control.DataGridViewDateColumn
    Friend WithEvents colCheckQuantity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCheckNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colIOQuantity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colIONum As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Five columns of the custom zoom type share one pattern, differing only by number.
    ''' </summary>
    Friend WithEvents colDef1 As Control.DataGridViewZoomColumn
    Friend WithEvents colDef2 As Control.DataGridViewZoomColumn
    Friend WithEvents colDef3 As Control.DataGridViewZoomColumn
    Friend WithEvents colDef4 As Control.DataGridViewZoomColumn
    Friend WithEvents colDef5 As Control.DataGridViewZoomColumn
    Friend WithEvents colUsedQuantity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUsedNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUnusedQuantity As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUnusedNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents txtBalance As Control.MyTextBox
    Friend WithEvents txtReceiveMoney As Control.MyTextBox
    Friend WithEvents txtOrderMoney As Control.MyTextBox
    Friend WithEvents txtPreBalance As Control.MyTextBox

    ''' <summary>
    ''' Stays Nothing until other code in the class assigns it.
    ''' </summary>
    Private _cOrderCode As String

    Private _VouchType As String

End Class
End Namespace
