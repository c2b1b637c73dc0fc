' Declares the designer-side part of a Windows Forms window: its control fields, its constructor,
' its disposal, and the public and private state fields the rest of the partial class works with.
' Construction runs InitializeComponent before anything else. Dispose releases the component
' container and then hands off to the base Form. No state field is initialized here, so each
' starts at its type's default value.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDEPOrderEdit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base Form's Dispose still runs even if disposing the
        ' component container throws.
        Try
            ' When disposing is False the call comes from finalization, so managed members are
            ' left alone. components is checked first because it may still be Nothing.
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
    ''' InitializeComponent is called first, so any code added after it can rely on what that call
    ''' sets up.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' With WithEvents, assigning a control to one of these fields attaches its Handles-clause
    ''' handlers. Reassigning the field detaches them from the old control first.
    ''' </summary>
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents cboClass As System.Windows.Forms.ComboBox
    Friend WithEvents chkSortByNum As System.Windows.Forms.CheckBox
    Friend WithEvents cboPrintFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cboSortLinesBy As System.Windows.Forms.ComboBox
    Friend WithEvents chkSortDesc As System.Windows.Forms.CheckBox
    Friend WithEvents btnVoids As System.Windows.Forms.Button
    Friend WithEvents btnLabels As System.Windows.Forms.Button
    Friend WithEvents chkUseNewCustHist As System.Windows.Forms.CheckBox
    Friend WithEvents grpAccounting As System.Windows.Forms.GroupBox
    Friend WithEvents lblLastPayment As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtLastPayAmt As System.Windows.Forms.TextBox
    Friend WithEvents txtARBalance As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveAsTemplate As System.Windows.Forms.Button
    Friend WithEvents BtnCatalog As System.Windows.Forms.Button
    Friend WithEvents Chk10KeyTL As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CboAudioMode As System.Windows.Forms.ComboBox
    Friend WithEvents LblQOH As System.Windows.Forms.Label
    Friend WithEvents LblQty As System.Windows.Forms.Label
    Friend WithEvents lblPOHeader As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox

    ''' <summary>
    ''' With no initializers, these strings start as Nothing, the Integers at 0 and the Booleans at
    ''' False until other code sets them.
    ''' </summary>
    Private mstrError As String
    Private mstrMessage As String
    Private mstrOrdNum As String
    ''' <summary>
    ''' The Public fields can be read and written by code outside this form, unlike the Private ones
    ''' around them.
    ''' </summary>
    Public mobjItem2 As clsSQLItem
    Private mclsBarCodes As clsCDRBarcodes
    Public mblnLoading As Boolean
    Private mblnAlreadyLoaded As Boolean
    ''' <summary>
    ''' These references to other forms start as Nothing and are neither created nor disposed in
    ''' this part of the class.
    ''' </summary>
    Private frm10Key As frmDEP10keyLg
    Public str10KeyResult As String
    Private frmCustSearch As frmDEPCustSearch
    Private frmItemSearch2 As frmDEPItemSearch2
    Private frmDeviceHistory As frmDEPDeviceHistory
    Private frmCustHistory As frmDEPCustHistory
    Private frmCustHistory2 As frmDEPCustHistory2
    Private frmProductSearch As frmDEPProductSearch
    Private frmHotList As frmDEPHotList
    Private frmVoidsReport As frmDEPVoidsReport
    Private strCompanySite As String
    Private strCompanyEmail As String
    Private strDCSite As String
    Private strDCUser As String
    Private strInfobateLink As String
    Private mclsSounds As ClsCDRSounds
    Private mstrPrevCustNum As String
    Private mstrRouteHeader As String
    Private mintRouteLength As Integer
    Private mstrPOHeader As String
    Private mintPOLength As Integer
    Private mstrMsgHeader As String
    Private mintMsgLength As Integer
    Public mintFilterBy As Integer
    Public mstrFilterBy As String
    Private mstrSelItemNo As String
    Private mstrSelUnit As String
    Private mintSelItemRow As Integer
    Private mintSelItemCol As Integer
    Private mblnAlreadyInGrid As Boolean
    Private mintItemIndex As Integer
    Private mblnFirstMessage As Boolean
    Private mstrPrevColName As String
End Class
