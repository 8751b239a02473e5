' Declares the form's shared public state, a GDI32 BitBlt import for pixel copies between device
' contexts, the designer control fields, and a Dispose override. Dispose releases designer
' components only when disposing is True, and the base disposal runs last.
Imports System.Runtime.InteropServices
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    REM::::::::::::::::::::::::::: GLOBALS FOR MAIN FORM (Form1.vb) :::::::::::::::::::::::::::::::::::::::::::::

    REM:::::::::::::::::: INITIALIZE GLOBAL VARIABLES :::::::::::::::::::::::::
    Public newKillCycle As Double
    Public changeKillCycle As Double

    Public stopSpeedTest As Boolean
    Public gloabl_ii As Integer
    Public Show_Next_Frame As Boolean
    Public Hand_Filename As String

    ''' <summary>
    ''' Because a VB array bound is an upper index, this holds 51 strings, indices 0 through 50.
    ''' </summary>
    Public Activity(50) As String
    Public currentActivity As String
    ''' <summary>
    ''' Declare Auto binds to the BitBlt export in GDI32. It copies a rectangle from the source
    ''' device context to the destination, combined by the dwRop raster operation, and returns False
    ''' on failure.
    ''' </summary>
    Public Declare Auto Function BitBlt Lib "GDI32.DLL" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Boolean

    ''' <summary>
    ''' The control fields below start as Nothing until InitializeComponent assigns them, so no
    ''' control should be touched before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#Region " Windows Form Designer generated code "

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to each control's events, and rebinds them whenever
    ''' the field is reassigned.
    ''' </summary>
    Friend WithEvents PicHandSpeed As System.Windows.Forms.PictureBox
    Friend WithEvents PanelOptions As System.Windows.Forms.Panel
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents LabDataStudentName As System.Windows.Forms.Label
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents FrameLogon As System.Windows.Forms.GroupBox
    Friend WithEvents ListLogon As System.Windows.Forms.ListBox
    Friend WithEvents LabelLogonScanType As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonStartActivities As System.Windows.Forms.Button
    Friend WithEvents CheckActivity As System.Windows.Forms.CheckedListBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents picBack2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Timer_Hand As System.Windows.Forms.Timer
    Friend WithEvents PicReward As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonCheckAll As System.Windows.Forms.Button
    Friend WithEvents ButtonUncheckAll As System.Windows.Forms.Button
    Friend WithEvents LabelInfo As System.Windows.Forms.Label
    Friend WithEvents LabelTrial As System.Windows.Forms.Label
    Friend WithEvents LabelExitLink As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the components throws.
        Try
            ' The components are released only on an explicit Dispose, when disposing is True, and
            ' only if the container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

End Class
