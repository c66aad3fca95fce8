' Declares the fields and simple properties of a Windows Forms dialog whose controls sit on a
' TabControl with pages for phone or fax, manual and automatic email, internet and options. A
' caller sets the public fields and properties, such as sSN, sProduct, SlotNr, VistaText and
' StartLetterVirtualProductCode, and the values sit in private backing fields for the rest of the
' class to read. Every property here stores its value as given, except
' StartLetterVirtualProductCode, which normalises its input. Dispose releases the components
' container before handing off to the base form.
Imports System.Drawing.Printing

Partial Public Class frmInfo
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'You can modify the code within this region using the windows Forms Designer
    'Any modifications will either be lost or cause an error

    Public Sub New()
        ' The base Form constructor runs before InitializeComponent. WithEvents control fields
        ' start as Nothing, and their Handles clauses bind only once a control is assigned to the
        ' field.
        MyBase.New()

        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components may still be Nothing, so the check avoids a NullReferenceException. The
        ' container is disposed only on an explicit Dispose (disposing True), not when called from
        ' a finalizer.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths, so the form's own resources and window handle are
        ' always released.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Holds the components owned by the form, and the Dispose override above is where it is
    ''' released.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    ''' <summary>
    ''' Declared WithEvents so that print events such as PrintPage can be wired through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents ThePrintDocument As System.Drawing.Printing.PrintDocument
    Friend WithEvents ThePrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents tabInfo As System.Windows.Forms.TabControl
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtPostCode As System.Windows.Forms.TextBox
    Friend WithEvents txtSN As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Public and uninitialised, so it reads 0.0 until a caller assigns it.
    ''' </summary>
    Public dVal As Double
    Friend WithEvents lblBox As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents txtCountry As System.Windows.Forms.TextBox
    Friend WithEvents txtBoxCode As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSurname As System.Windows.Forms.TextBox
    Friend WithEvents lblIntro5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtReply As System.Windows.Forms.TextBox
    Friend WithEvents txtPhone As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFirstname As System.Windows.Forms.TextBox
    Friend WithEvents cmdEmail As System.Windows.Forms.Button

#End Region

    '31july09, starting work to have prod code as field
    Private msSN As String
    Private msProduct As String

    ''' <summary>
    ''' Passes the value straight through to msSN with no trimming or validation, so assigning
    ''' Nothing stores Nothing.
    ''' </summary>
    Public Property sSN() As String
        Get
            Return msSN
        End Get
        Set(ByVal Value As String)
            msSN = Value
        End Set
    End Property
    ''' <summary>
    ''' Follows the same pattern as sSN, backed by msProduct.
    ''' </summary>
    Public Property sProduct() As String
        Get
            Return msProduct
        End Get
        Set(ByVal Value As String)
            msProduct = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts False and is private, so only code inside this class can change it.
    ''' </summary>
    Private mbIsFromtabEmailManual As Boolean = False

    ''' <summary>
    ''' Nothing until some code in the class assigns a reader to it.
    ''' </summary>
    Private objReader As System.IO.StringReader

    ''' <summary>
    ''' Starts at 0, the Integer field default.
    ''' </summary>
    Private iCounter As Integer

    ''' <summary>
    ''' These public strings default to Nothing, not an empty string, so callers that read them
    ''' before assignment must allow for Nothing.
    ''' </summary>
    Public sGarbColl As String
    Public sWhat As String
    Public sBoxCodeForXUnlock As String
    Public sBoxCodeIsWhere As String

    'for SMS web service (test)
    Public sWebServiceAddressForTest As String

    Public sPhoneFax As String
    Public sPhoneFaxButtons As String


    '14sep09, from btnTest on frmTestBLS,
    'prod code to look at, to decide what to show a user in the info tab, e.g. about vista
    Private msVistaText As String
    Private msStartLetterVirtualProductCode As String = ""
    ''' <summary>
    ''' The setter trims and upper-cases the whole value, so " v12 " is stored as "V12"; every
    ''' character is kept rather than cutting the value down to one letter. Assigning Nothing throws
    ''' a NullReferenceException at Trim. The backing field starts as "", so before any assignment
    ''' the getter returns an empty string rather than Nothing.
    ''' </summary>
    Public Property StartLetterVirtualProductCode() As String

        Get
            Return msStartLetterVirtualProductCode
        End Get

        Set(ByVal Value As String)
            'only taking the letter, as that is all that is needed for vista in frmInfo
            msStartLetterVirtualProductCode = Value.Trim.ToUpper
        End Set

    End Property

    '11sep09, from btnTest on frmTestBLS, the tray number
    Private miSlotNr As Integer = 0
    ''' <summary>
    ''' Stores any Integer unchanged, including zero and negative values. The backing field starts
    ''' at 0, so an unset slot reads 0.
    ''' </summary>
    Public Property SlotNr() As Integer

        Set(ByVal Value As Integer)
            miSlotNr = Value
        End Set

        Get
            Return miSlotNr
        End Get

    End Property

    ''' <summary>
    ''' Unlike StartLetterVirtualProductCode, the backing field msVistaText has no initialiser, so
    ''' the getter returns Nothing until the property is set.
    ''' </summary>
    Public Property VistaText() As String

        Set(ByVal Value As String)
            msVistaText = Value
        End Set

        Get
            Return msVistaText
        End Get

    End Property

    ''' <summary>
    ''' Public field that starts as Nothing, so anything calling through it needs it assigned first.
    ''' </summary>
    Public objBL As clsSMS_Pro

#Region "95 variables, to maybe tidy later"

    ''' <summary>
    ''' Each control here is Friend WithEvents, so other code in the same assembly can reach the
    ''' control directly, and event handlers attach through Handles clauses once the field holds a
    ''' control.
    ''' </summary>
    Friend WithEvents panVersionProblem As System.Windows.Forms.Panel
    Friend WithEvents cmdVersionProblemIgnore As System.Windows.Forms.Button
    Friend WithEvents cmdVersionProblemExit As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblInternetOption2 As System.Windows.Forms.Label
    Friend WithEvents lblInternetOption1 As System.Windows.Forms.Label
    Friend WithEvents picUnlockOptions As System.Windows.Forms.PictureBox
    Friend WithEvents lblStatusInternet As System.Windows.Forms.Label
    Friend WithEvents txtEmailForWebService As System.Windows.Forms.TextBox
    Friend WithEvents txtBoxCodeForWebService As System.Windows.Forms.TextBox
    Friend WithEvents cmdUnlock As System.Windows.Forms.Button
    Friend WithEvents tabPhoneFax As System.Windows.Forms.TabPage
    Friend WithEvents tabEmailManual As System.Windows.Forms.TabPage
    Friend WithEvents tabEmailAuto As System.Windows.Forms.TabPage
    Friend WithEvents tabInternet As System.Windows.Forms.TabPage
    Friend WithEvents tabOptions As System.Windows.Forms.TabPage
    Friend WithEvents txtUnlockCode As System.Windows.Forms.TextBox
    Friend WithEvents cmdRegister As System.Windows.Forms.Button
    Friend WithEvents lblUnlock As System.Windows.Forms.Label
    Friend WithEvents grpEnterUnlockCode As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmdClipboard As System.Windows.Forms.Button
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents txtPaste As System.Windows.Forms.TextBox
    Friend WithEvents lblIntro7 As System.Windows.Forms.Label
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents lblSN As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmdEmailFromAnotherPC As System.Windows.Forms.Button
    Friend WithEvents txtProduct As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents cmdEject As System.Windows.Forms.Button
    Friend WithEvents lblHelp1 As System.Windows.Forms.Label
    Friend WithEvents lblEmailWhereCode As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents llbEmailGotoFromAnotherPC As System.Windows.Forms.LinkLabel
    Friend WithEvents lblHelp3 As System.Windows.Forms.Label
    Friend WithEvents lblHelp2 As System.Windows.Forms.Label
    Friend WithEvents lblHelp4 As System.Windows.Forms.Label
    Friend WithEvents lblVersionProblemTitle As System.Windows.Forms.Label
    Friend WithEvents lblEmailHowLooksCode As System.Windows.Forms.Label
    Friend WithEvents lblVersionProblem As System.Windows.Forms.Label
    Friend WithEvents txtPhoneSN As System.Windows.Forms.TextBox
    Friend WithEvents txtPhoneProduct As System.Windows.Forms.TextBox
    Friend WithEvents lblOptionsMainText As System.Windows.Forms.Label
    Friend WithEvents lblOptionsFourOptions As System.Windows.Forms.Label
    Friend WithEvents lblPhoneWhereBoxCode As System.Windows.Forms.Label
    Friend WithEvents lblPhoneLookOfBoxCode As System.Windows.Forms.Label
    Friend WithEvents lblInternetWhereBoxCode As System.Windows.Forms.Label
    Friend WithEvents lblPhoneFax As System.Windows.Forms.Label
    Friend WithEvents llbGotoEmail As System.Windows.Forms.LinkLabel
    Friend WithEvents lblEmailFromAnotherPCTechhelp As System.Windows.Forms.Label
    Friend WithEvents lblIntro2 As System.Windows.Forms.Label
    Friend WithEvents cmdInternet As System.Windows.Forms.Button
    Friend WithEvents picConnection As System.Windows.Forms.PictureBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cmdAutoEmail As System.Windows.Forms.Button
    Friend WithEvents cmdFaxPhone As System.Windows.Forms.Button
    Friend WithEvents lblManualEmail As System.Windows.Forms.Label

#End Region

End Class
