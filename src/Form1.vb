' Partial, designer-generated half of the main Windows Forms window. It declares the form's
' controls, a Win32 BitBlt import and public fields that the rest of the form uses as shared
' state: activity names, audio-prompt and reward file names, DirectX audio players and flags. The
' constructor only calls InitializeComponent, so controls exist once New returns.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Environment
Imports Microsoft.DirectX.AudioVideoPlayback

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is always disposed, even if disposing the component
        ' container throws.
        Try
            ' Components are released only on an explicit Dispose, not on finalization, and only
            ' if the container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Check_Audio_Prompt_2 As System.Windows.Forms.CheckBox
    Friend WithEvents Check_Audio_Prompt_7 As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents CheckWaitForPrompt As System.Windows.Forms.CheckBox
    Friend WithEvents startActivity As System.Windows.Forms.ListBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents LabelStats As System.Windows.Forms.Label
    Friend WithEvents LabelExitLink As System.Windows.Forms.Label

#Region "DirectX sound declarations"


#End Region

#Region "Form-wide declarations"
    Public changeKillCycle As Double
    Public stopSpeedTest As Boolean

#End Region

    Public Show_Next_Frame As Boolean
    Public Hand_Filename As String

    ''' <summary>
    ''' VB bounds are upper indices, so this holds 51 names, indexed 0 to 50.
    ''' </summary>
    Public Activity(50) As String
    ''' <summary>
    ''' Each of these three arrays has eight slots, indexed 0 to 7.
    ''' </summary>
    Public audioPromptFilenames(7) As String, rewardFilenames(7) As String, rewardImageFilenames(7) As String
    Public currentAudioPromptIndex As Integer
    Public currentActivity As String
    Public playWithToyAgain As Boolean
    Public songDX As Microsoft.DirectX.AudioVideoPlayback.Audio
    Public soundDX As Microsoft.DirectX.AudioVideoPlayback.Audio
    Public pressedOnce As Boolean
    Public ESCInfoShown As Boolean = False

#Region "BitBlt"
    ''' <summary>
    ''' The Auto modifier lets the runtime pick the character set; dwRop is the raster-operation
    ''' code, and False means the copy failed.
    ''' </summary>
    Declare Auto Function BitBlt Lib "GDI32.DLL" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As Integer) As Boolean
#End Region

#Region "Declarations for playing WAV audio files"
    Public Sound As New System.Media.SoundPlayer
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
