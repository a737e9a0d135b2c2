' Declares the form's menu items, check boxes, combo boxes, labels, checked list box and timer as
' WithEvents fields, plus private fields of project types, arrays and lists that every part of the
' partial class can reach. Option Explicit On requires every variable to be declared before use.
Option Explicit On
Imports System.ComponentModel
Imports System.Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets the class's methods handle these controls' events through Handles clauses,
    ''' and assigning a new object to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents HELP_ContentsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents HPToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents Mode_ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Mode_D_ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Mode_C_ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Mode_M_ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Chk_Mode02_02_05 As CheckBox
    Friend WithEvents Chk_Mode02_01_06 As CheckBox
    Friend WithEvents LB_Mode02_01_05 As Label
    Friend WithEvents Cmb_Mode02_01_05 As ComboBox
    Friend WithEvents Lbl_Mode02_02_05 As Label
    Friend WithEvents Cmb_Mode02_02_05 As ComboBox
    Friend WithEvents CLB_Mode02_02_01 As CheckedListBox
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents File_TSMI_Run As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents File_TSMI_Read As ToolStripMenuItem
    Friend WithEvents File_TSMI_Write As ToolStripMenuItem
    Friend WithEvents BAT_File_TSMI As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    ''' <summary>
    ''' A Windows Forms Timer raises its Tick event on the UI thread, so its handler can update
    ''' these controls directly.
    ''' </summary>
    Friend WithEvents Timer_CommandRun As Timer
    Friend WithEvents Chk_Mode02_01_05 As CheckBox
    Friend WithEvents Chk_Mode02_02_04 As CheckBox

    Private Cls_FromMsg As Frm_CopyMsg            'コピー中のフォーム
    ''' <summary>
    ''' An array declared without bounds stays Nothing until it is assigned or resized, so code must
    ''' check it before indexing.
    ''' </summary>
    Private Cls_CtrlInfo() As CYRIBEX_PG_CTRL
    Private Cls_LogFile As CYRIBEXFile.CYRIBEXTextFile
    Private Cls_Mirror As CYRIBEXMirror
    ''' <summary>
    ''' An ArrayList starts as Nothing and holds untyped Object items, which callers must cast back.
    ''' </summary>
    Private Cls_SourceFirstFolder As ArrayList
    Private StrCls_DateTimeFolder As String
    Private Cls_ModeMenu() As ToolStripMenuItem
    Private Cls_AccountMenu() As ToolStripMenuItem
    Private Cls_NetWork As CYRIBEXNetWork
    ''' <summary>
    ''' ログファイルの拡張子
    ''' </summary>
    Private Const CstStrCls_logFile_ExName As String = "log"
    Private StrCls_ErrMsg As String
    Private Cls_CopyStopMsg As Dialog_MsgBox
    Private Cls_CopyFileDispControl As CYRIBEXFile.CYRIBEX_Asynchronization_DispControl
    Private StrCls_NotConnectNetworkFolder() As String
    Private Cls_AllCopyList As ArrayList
    ''' <summary>
    ''' This Long field starts at 0 until it is first assigned.
    ''' </summary>
    Private Lng_BeforeTime As Long

End Class
