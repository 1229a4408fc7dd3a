' Declares one part of a Windows Forms window: its designer control fields, the constructor that
' builds those controls, and the disposal logic. It also holds many private fields for script
' text, emotion modes, greeting lists, variables and case-block matching. Other parts of the
' partial class share these fields.
#Region "Imports"
#End Region
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class consolefrm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblAdLink1 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblAdMessage1 As System.Windows.Forms.Label
    Friend WithEvents ImageListChannels As System.Windows.Forms.ImageList
    Friend WithEvents pb_HikariCharacter As System.Windows.Forms.PictureBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents pb_AdBanner As System.Windows.Forms.PictureBox

#Region "Common Variables"
    ''' <summary>
    ''' Starts at zero. As a Short, it can count up to 32767 before overflowing.
    ''' </summary>
    Public LoginCounter As Short = 0
#End Region
#Region "Private Variables"
    ''' <summary>
    ''' The list is created along with the form, so code can add to it without first checking for
    ''' Nothing.
    ''' </summary>
    Private lstRecentChannelsList As New List(Of String)
#End Region
#Region "Public Variables"
    Public bolLoadedScript As Boolean
#End Region
#Region "Hikari Script Coder"
    '===============================================================================================================================
    '===============================================================================================================================
    '===============================================================================================================================
#Region "Private Variables"
    Private strScript As String
    Private strCurrentEmotion As String
    ''' <summary>
    ''' DefaultInterval is a Const, so its value of 30 is known here even though it is declared on
    ''' the next line.
    ''' </summary>
    Private CurrentInterval As Short = DefaultInterval
    Private Const DefaultInterval As Short = 30
    Private CurrentArrowType As ArrowType
    Private intDelayForCircleShow As Single
    Private CurrentCircleBlack As Boolean
#End Region
#Region "Public Variables"
    Public ReDownloadChatScriptFile As Boolean
#End Region
#Region "Resizing"
    Private bolBusy As Boolean
#End Region
    ''' <summary>
    ''' The default arrow position is X 640, with Y running from 159 to 162, a span of three units.
    ''' </summary>
    Private locArrow_Y_From As Short = 159
    Private locArrow_Y_To As Short = 162
    Private locArrow_X As Short = 640
    Private bolNewPage As Boolean
    Private strCurrentAnswerBlock As String
    Private strAnswerToRead As String
    ''' <summary>
    ''' This is the one flag in this group that starts as True. The other Boolean fields default to
    ''' False.
    ''' </summary>
    Private bolReadCurrentLine As Boolean = True
    ''' <summary>
    ''' The dictionary is public and starts empty rather than Nothing, so other classes can read or
    ''' fill it straight away.
    ''' </summary>
    Public dictonary_OptionsList As New Dictionary(Of String, String)
    Private strURL_Visit As String
    Private EndOfCommandLocation As Integer
    Private lstGreeting As New List(Of String)
    Private lstGreetingTime As New List(Of String)
    Private lstNew As New List(Of String)
    Private lstNewTime As New List(Of String)
    Private lstOld As New List(Of String)
    Private lstOldTime As New List(Of String)
    Private lstExhausted As New List(Of String)
    Private strSadScript As String
    Private strAngryScript As String
    Private bolSadMode As Boolean
    Private bolAngryMode As Boolean
    Private bolExhaustedMode As Boolean
    Private strInitialScriptOptionMenu As String
    Private bolInitialOptionSelection As Boolean
    Private strNevermindScript As String
    Private LastTimeAngryOrSad As DateTime
    Private CommandWasFound As Boolean
    Private bolExitCurrentTick As Boolean
    Private dictionary_Variables As New Dictionary(Of String, String)
    Private VariableReturn As VariableStructure
    Private CurrentCaseBlock As VariableStructure
    Private bolCompareThisCase As Boolean
    Private bolCaseMatchedInThisBlock As Boolean
    Private bolIgnoreCaseElse As Boolean
    Private bolRemoveLine As Boolean
#End Region

    ''' <summary>
    ''' The WithEvents control fields stay Nothing until InitializeComponent has run, so this call
    ''' must come first.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' The container is disposed only on an explicit Dispose, when disposing is True, and
            ' only if the designer created it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
