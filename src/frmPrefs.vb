Imports System.Windows.Forms
Imports System.Math
Imports System.Drawing.Drawing2D

Imports System.Drawing.Text

Imports SocketTools
Imports System.Net.Http
Imports System.Security.Cryptography.X509Certificates


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPrefs
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblLocalTCP As Label
    Friend WithEvents GroupBox13 As GroupBox
    Friend WithEvents cmbTextAlignRoll As ComboBox
    Friend WithEvents cmbTextAlignPop As ComboBox
    Friend WithEvents cmbBlockAlignPop As ComboBox
    Friend WithEvents Label52 As Label
    Friend WithEvents Label51 As Label
    Friend WithEvents Label50 As Label
    Friend WithEvents Label49 As Label
    Friend WithEvents cmbBlockAlignRoll As ComboBox
    Friend WithEvents chkShowTooltipGuideTrack As CheckBox
    Friend WithEvents Label53 As Label
    Friend WithEvents cmbMusicNote As ComboBox

    ''' <summary>
    ''' Nothing until assigned, so string methods called on it before then throw
    ''' NullReferenceException.
    ''' </summary>
    Private sRWCportToUse As String
    ''' <summary>
    ''' Starts False, as every Boolean field does.
    ''' </summary>
    Private serverIsDirty As Boolean

    ' Following are helper vars that I'm adding to implement the font face select dialog
    ' from the Prefs window (most recently Dec 2017). This is because the Font Dialog
    ' box from Windows (used to select font face) doesn't return a font and I've never
    ' been able to figure out why. So I punched this together by hand.
    Dim localbgcolor As Color
    ''' <summary>
    ''' Color is a Structure, so both colour fields start as Color.Empty until assigned. Color.Empty
    ''' has IsEmpty = True and is not equal to Color.Black, even though both have zero RGB.
    ''' </summary>
    Dim localfgcolor As Color
    ''' <summary>
    ''' Integer() is the type of ColorDialog.CustomColors, where each entry packs a colour as
    ''' 0x00BBGGRR. Unlike the Dim fields around it this one is Public, so code outside the form can
    ''' read, replace or set it to Nothing. It is Nothing until assigned, so it must be checked
    ''' before indexing.
    ''' </summary>
    Public localcustomcolors() As Integer
    ''' <summary>
    ''' Both font name fields start as Nothing, not an empty string, until assigned.
    ''' </summary>
    Dim localGuideFontName As String
    ''' <summary>
    ''' Decimal here but Single in Font.Size, so building a Font from this value needs an explicit
    ''' CSng, and reading Font.Size back widens it to Decimal. Starts at 0, which is not a usable
    ''' font size, until it is assigned.
    ''' </summary>
    Dim localGuideFontSize As Decimal
    Dim newlocalGuideFontName As String
    Dim newlocalGuideFontSize As Decimal

    ' Font size width -related variables
    Private varFontCache As Dictionary(Of String, Font)
    Private varItemHeight As Integer
    ''' <summary>
    ''' StringFormat is IDisposable, like Font, so any StringFormat assigned here has to be disposed
    ''' when it is replaced and when the form is disposed.
    ''' </summary>
    Private varStringFormat As StringFormat
    ''' <summary>
    ''' Single matches the type of Font.Size and the Font constructor's size argument, so it passes
    ''' without conversion.
    ''' </summary>
    Private nFont As Single
End Class
