' Partial Windows form class for editing an order: it declares state fields for the order,
' customer and selected item with their starting defaults, builds its controls in the constructor,
' and disposes the designer's component container with the form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmZALVERIAOrderEdit
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' ReSharper disable InconsistentNaming
    Private mstrError As String = ""
    Private mclsSounds As ClsCDRSounds
    Private mstrOrdNum As String = ""
    Public mblnLoading As Boolean = True 'Prevent customer change processing
    Private FrmCustSearch As frmDEPCustSearch
    Private mstrPrevCustNum As String = ""
    Private mstrEnteredData As String = ""

    ' ReSharper restore InconsistentNaming
    Private mstrItemUPC As String = ""
    Private mintQty As Integer = 1
    Public mobjItem2 As clsSQLItem
    Private mclsBarCodes As clsCDRBarcodes
    Private mblnAlreadyLoaded As Boolean = False
    Private mstrSelItemNo As String = ""
    Private mstrSelUnit As String = ""
    Private mintSelItemRow As Integer = -1
    Private mintSelItemCol As Integer = -1
    Private mstrPrevColName As String = "LineNum"
    Dim DiaItemSearch As frmDEPItemSearch2
    Public str10KeyResult As String = ""

    ''' <summary>
    ''' InitializeComponent must run first so the form's controls exist before any other code
    ''' touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose; a finalizer call passes False,
            ' and the container is Nothing if the designer created none.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally block runs the base Dispose even if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
