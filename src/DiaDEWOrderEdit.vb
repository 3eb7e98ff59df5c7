' Holds the order-editing form's controls and the fields its other code can share: order,
' customer, UPC, item and barcode collections, loading and change flags, order-header column
' lengths and the current selection. The constructor calls InitializeComponent, and Dispose
' releases the component container before the base form.
Option Strict On


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DiaDEWOrderEdit
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in this class receive these controls' events.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents chkQtyEntry As System.Windows.Forms.CheckBox
    Friend WithEvents btnSaveAsOS As System.Windows.Forms.Button
    Friend WithEvents btnPrintLabels As System.Windows.Forms.Button
    Friend WithEvents chkAudio As System.Windows.Forms.CheckBox
    Friend WithEvents grpLines As System.Windows.Forms.GroupBox

#Region "Class Level Declarations"

    Private mstrError As String = ""
    Private mstrMessage As String = ""
    Private mstrOrdNum As String = ""
    Private mstrFilename As String = ""

    ''' <summary>
    ''' Declared without New, so this stays Nothing until assigned; the same holds for mobjItem and
    ''' mclsBarCodes, while the other objects exist as soon as the form is constructed.
    ''' </summary>
    Private mobjOrder As clsCALRODOROrder
    Private mobjAllCustomers As New clsCALRODORCustomers
    Private mobjCustomers As New clsCALRODORCustomers
    Private mobjCustomer As New clsCALRODORCustomer
    Private mobjUPCs As New clsCALRODORUpcs
    Private mobjUPC As New clsDACUPC
    Private mobjItems As New clsDEItems
    Private mobjItem As clsDEItem
    Private mobjSelItems As New clsDESelItems
    Private mclsBarCodes As clsCALRODORBarCodes
    Private mintItemNotFound As Integer = 0     'Used to determine if UPC # scanned is for an item or a barcode

    Private mblnLoading As Boolean = True
    Private mblnChanged As Boolean = False
    Private mblnAlreadyLoaded As Boolean = False


    'Order Header
    Private mstrRouteHeader As String = "Route"
    Private mintRouteLength As Integer = 6
    Private mstrPOHeader As String = "PO"
    Private mintPOLength As Integer = 22
    Private mstrMsgHeader As String = "Message"
    Private mintMsgLength As Integer = 22

    'Order Entry Vars
    Private mstrSelItemNo As String = ""
    Private mstrSelUnit As String = ""
    ''' <summary>
    ''' Starting at -1 matches no row or column, since indexes start at 0.
    ''' </summary>
    Private mintSelItemRow As Integer = -1
    Private mintSelItemCol As Integer = -1
    Private mblnAlreadyInGrid As Boolean = False
    Private mintItemIndex As Integer = -1
    Private mblnFirstMessage As Boolean = False

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the container throws.
        Try
            ' When disposing is False, managed objects are left alone; the Nothing check covers a
            ' form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
