' Declares the import dialog form, with its control fields and the fields that hold state across
' an import run, such as an error flag, an error-log writer and a list of error IDs. The
' constructor must call InitializeComponent before any control field is used. Dispose releases the
' component container before passing control to the base form.
#Region "Imports"
Imports System.IO
Imports Lanlerix.Kadry.Common
Imports Lanlerix.Biznesmen.Common
Imports System.Windows.Forms

#End Region

Partial Public Class frmImport
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	''' <summary>
	''' MyBase.New runs first so the Form is fully constructed before InitializeComponent creates
	''' and places the controls.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
	End Sub

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		' Managed components are released only on an explicit Dispose, when disposing is True.
		' When this runs from finalization they may already be collected, so they are skipped.
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		' This runs on both paths so the base form always frees its own window handle and
		' resources.
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' WithEvents lets methods bind to these controls with Handles clauses. Assigning a new control
	''' to one of these fields moves those handlers to the new control.
	''' </summary>
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents pbAll As System.Windows.Forms.ProgressBar
	Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Friend WithEvents btnFile As System.Windows.Forms.Button
	Friend WithEvents chkFirma As System.Windows.Forms.CheckBox
	Friend WithEvents chkCommon As System.Windows.Forms.CheckBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents chkBankiID As System.Windows.Forms.CheckBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents btnHelp As System.Windows.Forms.Button
	Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
	Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
	Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents btnDOS As System.Windows.Forms.Button
	Friend WithEvents chkDOS_daneprac As System.Windows.Forms.CheckBox
	Friend WithEvents chkDOS_danefirmy As System.Windows.Forms.CheckBox
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents chkPlatnikPrac As System.Windows.Forms.CheckBox
	Friend WithEvents chkPlatnikDaneFIrmy As System.Windows.Forms.CheckBox
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents chkPlatnikAccessPrac As System.Windows.Forms.CheckBox
	Friend WithEvents chkPlatnikAccessFirma As System.Windows.Forms.CheckBox
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents btnAccess As System.Windows.Forms.Button
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents Label15 As System.Windows.Forms.Label

#End Region

#Region "Fields"
	Dim _ImportError As Boolean 'informacja ze w trakcie importu wystapil blad

	Dim _ErrorFile As TextWriter 'plik jako obsluga bledow
	Dim PlatnikSQl As Boolean = True 'Platnik SQL jest dotyslny !!!
	Dim CurrentCN As String
	''' <summary>
	''' ArrayList is untyped, so its items are stored as Object and must be cast when read back.
	''' </summary>
	Dim ErrorID As ArrayList

#End Region


End Class
