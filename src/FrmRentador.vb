Imports Microsoft.Win32
Imports System.Data.SQLite
Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Resources
Imports System.Net.Mail
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRentador
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from the finalizer, so other managed objects
            ' must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                ' Disposes only what was registered in the components container; the form's child
                ' controls are disposed by the base call below, not here.
                components.Dispose()
            End If
        Finally
            ' The base form then destroys its window handle and disposes every control in its
            ' Controls collection, so no control field should be used after this call.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach with Handles clauses; assigning a new object to one
    ''' of these fields moves those handlers to the new object and detaches them from the old one.
    ''' </summary>
    Friend WithEvents ChkBxDelay As System.Windows.Forms.CheckBox
    Friend WithEvents NumUpDn As System.Windows.Forms.NumericUpDown
    Friend WithEvents GrpBxInfo As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LblUser As System.Windows.Forms.Label
    Friend WithEvents LblDT As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, so its handler may update controls directly,
    ''' but a slow tick freezes the form.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents BtnSaveTherapy As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LstGroups As System.Windows.Forms.ListBox
    Friend WithEvents LstFoods As System.Windows.Forms.ListBox
    Friend WithEvents TxtCnt As System.Windows.Forms.TextBox
    Friend WithEvents LstDiscard As System.Windows.Forms.ListBox
    Friend WithEvents BtnAdd As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BtnAddDscrdFood As System.Windows.Forms.Button
    Friend WithEvents BtnRmvFood As System.Windows.Forms.Button
    Friend WithEvents TxtDscrdCnt As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents BtnStart As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents RTxtPersonal As System.Windows.Forms.RichTextBox
    Friend WithEvents BtnPrsnData As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GrpBxOrganon As System.Windows.Forms.GroupBox
    Friend WithEvents LblName As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents LblType As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LblPatch As System.Windows.Forms.Label
    Friend WithEvents BtnLicense As System.Windows.Forms.Button
    Friend WithEvents LblPort As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LblConct As System.Windows.Forms.Label
    Friend WithEvents TxtLicense As System.Windows.Forms.TextBox
    Friend WithEvents PrgrsBarConn As System.Windows.Forms.ProgressBar
    Friend WithEvents LblY As System.Windows.Forms.Label
    Friend WithEvents LblStat As System.Windows.Forms.Label
    Friend WithEvents LblR As System.Windows.Forms.Label
    Friend WithEvents LblG As System.Windows.Forms.Label
    Friend WithEvents LblSP As System.Windows.Forms.Label
    Friend WithEvents LblWait As System.Windows.Forms.Label
    Friend WithEvents PrgrsBar As System.Windows.Forms.ProgressBar
    Friend WithEvents BtnExit As System.Windows.Forms.Button
    Friend WithEvents LblSN As System.Windows.Forms.Label
    Friend WithEvents BtnRegisterMe As System.Windows.Forms.Button
    Friend WithEvents TxtSNum As System.Windows.Forms.TextBox
    Friend WithEvents BtnStopTest As System.Windows.Forms.Button
    Friend WithEvents BtnTestPatch As System.Windows.Forms.Button
    Friend WithEvents BtnPrintTherapy As System.Windows.Forms.Button
    ''' <summary>
    ''' A PrintDocument raises PrintPage once per page and keeps raising it while the handler sets
    ''' e.HasMorePages to True, so any page counting must be reset before each new print run.
    ''' </summary>
    Friend WithEvents GenikoPDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents LstSPorts As System.Windows.Forms.ListBox
    Friend WithEvents LstBxRdPort As System.Windows.Forms.ListBox
    Friend WithEvents TxtPtCnt As System.Windows.Forms.TextBox
    Friend WithEvents BtnAdjast As System.Windows.Forms.Button
    Friend WithEvents CmbCulture As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents BtnHelp As System.Windows.Forms.Button
    Friend WithEvents BtnRestoreTherapy As System.Windows.Forms.Button

    ''' <summary>
    ''' As an Integer field it holds 0 until code assigns it.
    ''' </summary>
    Private Lang As Integer

    ''' <summary>
    ''' These String fields hold Nothing until assigned, so reading one before it is set yields
    ''' Nothing rather than a text value.
    ''' </summary>
    Private OLD_LName As String
    Private OLD_FName As String
    Private OLD_Hght As String
    Private OLD_Weight As String
    Private OLD_YY As String
    Private OLD_MM As String
    Private OLD_DD As String
    ''' <summary>
    ''' These Integer fields start at 0, not -1, so before assignment they look like a real first
    ''' position rather than an absent one.
    ''' </summary>
    Private OLD_YIdx As Integer
    Private OLD_MIdx As Integer
    Private OLD_DIdx As Integer
    Private OLD_EyeClr As String
    Private OLD_HairClr As String
    Private OLD_EyeClrIdx As Integer
    Private OLD_HairClrIdx As Integer
    Private OLD_Sex As Integer

    ''' <summary>
    ''' The field stays Nothing until an instance is created and assigned, so calling members on it
    ''' earlier throws NullReferenceException.
    ''' </summary>
    Private MyDGVPrinter As DGVPrinter
    ''' <summary>
    ''' Microsoft.VisualBasic.Collection indexes from 1, not 0.
    ''' </summary>
    Public m_Lines As Collection
    ''' <summary>
    ''' Like m_Lines this is a 1-based Collection, and both stay Nothing until created with New, so
    ''' Add on either before then fails.
    ''' </summary>
    Public m_LinesToPrint As Collection
    ''' <summary>
    ''' Public and starting at 0, it can be changed from outside the form, so any count it holds is
    ''' only as reliable as every writer.
    ''' </summary>
    Public m_PagesPrinted As Integer

    ''' <summary>
    ''' This blocks the calling thread, so on the UI thread the form neither repaints nor takes
    ''' input until it returns.
    ''' </summary>
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    ''' <summary>
    ''' Holds Nothing until assigned, so code that opens or compares a port by this name must run
    ''' only after it is set.
    ''' </summary>
    Private UsePort As String
    ''' <summary>
    ''' Starts at 0 until assigned.
    ''' </summary>
    Private PortError As Integer

    ''' <summary>
    ''' Starts at 0 until assigned.
    ''' </summary>
    Private PatchVal As Integer

    ''' <summary>
    ''' Invoking this delegate while it is still Nothing throws NullReferenceException, so it must
    ''' be assigned before any call through it.
    ''' </summary>
    Private UpdateFormDelegate1 As UpdateFormDelegate
    Private OrganonId As String
    ''' <summary>
    ''' A Boolean field starts as False, so this flag is off until code sets it.
    ''' </summary>
    Private DoTest As Boolean
    ''' <summary>
    ''' Holds Nothing until assigned.
    ''' </summary>
    Private Action As String

    ''' <summary>
    ''' These four Integer fields all start at 0, so any range or step built from them before
    ''' assignment spans nothing, for example a range from 0 to 0.
    ''' </summary>
    Private MinFoods As Integer
    Private MaxFoods As Integer
    Private Step1_fd As Integer
    Private Step2_fd As Integer

    ''' <summary>
    ''' Starts at 0 until assigned.
    ''' </summary>
    Private NofLcns As Integer
End Class
