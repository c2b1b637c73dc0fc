' Holds the designer-managed half of the main form: its control fields, a Dispose override that
' frees the designer's component container, and private fields that carry state between methods in
' the rest of the partial class. Because several fields are WithEvents, handlers can attach to
' them through Handles clauses, and assigning a new instance moves those handlers to it.
Imports System.Threading
Imports System.Drawing.Printing


Imports Chilkat

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmDEPmain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is still disposed even if disposing the
        ' component container throws.
        Try
            ' Components are released only on an explicit Dispose, where disposing is True, not
            ' during finalization; the Nothing check covers a container that was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring controls WithEvents lets handler methods elsewhere in the class bind to them with
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents btnItemUpdate As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblDODate As System.Windows.Forms.Label
    Friend WithEvents lblDOHdr As System.Windows.Forms.Label
    Friend WithEvents lblDOCnt As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblPriceDate As System.Windows.Forms.Label
    Friend WithEvents lblPriceHdr As System.Windows.Forms.Label
    Friend WithEvents lblPriceCnt As System.Windows.Forms.Label
    Friend WithEvents btnPriceUpdate As System.Windows.Forms.Button
    Friend WithEvents btnDOUpdate As System.Windows.Forms.Button
    Friend WithEvents Send As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents pbar As System.Windows.Forms.ProgressBar
    Friend WithEvents lblPbar As System.Windows.Forms.Label
    Friend WithEvents LabelsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewTemplatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewOrderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreditRequestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrebookOrderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabelBatchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RetailInventoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCreateFileOnly As System.Windows.Forms.Button
    Friend WithEvents RdoClearAll As System.Windows.Forms.RadioButton
    Friend WithEvents RdoSelectAll As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Dim at class level makes these Private instance fields, shared by every method of this form;
    ''' they start at False, zero or Nothing.
    ''' </summary>
    Dim mstrError As String
    Dim mblnDebug As Boolean
    Dim mblnAutoLoadFiles As Boolean
    Dim mblnDisplayItemCount As Boolean
    Dim mintTries As Integer

    ''' <summary>
    ''' Assigning a new object to either WithEvents field detaches handlers from the previous object
    ''' and attaches them to the new one.
    ''' </summary>
    Private WithEvents mobjHost As clsCDRHostServer
    Private WithEvents mobjSQLOrders As clsSQLOrders
    Dim mstrFTPLicense As String
    Dim mstrSelOrderNo As String
    Dim mintSelOrderRow As Integer
    Dim mintSelOrderCol As Integer

    ''' <summary>
    ''' Four independent flags, each False until set.
    ''' </summary>
    Dim mblnDLCustFile As Boolean
    Dim mblnDLItemFile As Boolean
    Dim mblnDLScanFile As Boolean
    Dim mblnDLPriceFile As Boolean
    Private WithEvents ftp As Chilkat.Ftp2

    Dim mstrDLMessage As String

End Class
