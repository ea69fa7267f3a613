' Declares the designer half of the main window: six Word and six PP ListView controls with their
' column headers and tab pages, plus form-level state shared with the rest of the class. The
' item-holder arrays, the ListView reference arrays and the selected-tag arrays each have six
' slots, indexed 0 to 5, so one index selects the matching list across them. DialogParam,
' DialogReturn and DialogMode are public so an edit dialog can read its input and return a result
' through this form. Dispose releases the designer's component container before the base form
' cleans up.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block ensures the base form is still disposed even if disposing the
        ' component container throws.
        Try
            ' The container is released only on an explicit Dispose call, not during finalization,
            ' and only if the designer created one.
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
    ''' Declaring controls WithEvents lets handlers elsewhere in the class bind to them with Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents lvWord5 As System.Windows.Forms.ListView
    Friend WithEvents lvWord5Col1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvWord5Col3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvWord5Col4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvWord6 As System.Windows.Forms.ListView
    Friend WithEvents lvWord6Col1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvWord6Col3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvWord6Col4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvWord1Col2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvWord2Col2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvWord3Col2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvWord4Col2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvWord5Col2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvWord6Col2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage11 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage12 As System.Windows.Forms.TabPage
    Friend WithEvents lvPP2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvPP3 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvPP4 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvPP5 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lvPP6 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader

    'App path
    Dim szAppPath As String
    'Word file path
    Dim szSysPath As String
    'Table version
    Dim WordTabVersion, PPTabVersion As String
    Dim SysWordTabVersion As String = "", SysPPTabVersion As String = ""
    'Table Item
    Public lvWordItems() As ClvWordItems = {New ClvWordItems, New ClvWordItems, New ClvWordItems, New ClvWordItems, New ClvWordItems, New ClvWordItems}
    'PP Item
    Public lvPPItems() As ClvPPItems = {New ClvPPItems, New ClvPPItems, New ClvPPItems, New ClvPPItems, New ClvPPItems, New ClvPPItems}
    'Word ListView Array
    Public lvWord(5) As System.Windows.Forms.ListView
    'PP Word ListView Array
    Public lvPPWord(5) As System.Windows.Forms.ListView
    'Parameter pass to Edit dialog
    Public DialogParam As Integer
    'Return from Edit dialog
    Public DialogReturn As Integer
    ''' <summary>
    ''' Set together with DialogParam before the edit dialog opens; the dialog reports its outcome
    ''' in DialogReturn.
    ''' </summary>
    Public DialogMode As frmEdit.dlgMode
    'Store selected listview item tag index
    Dim preWordSelectedTag(5) As Integer
    ''' <summary>
    ''' Holds six entries, one per PP list, matching the six-element lvPPWord array; unlike the Word
    ''' version it is public.
    ''' </summary>
    Public prePPSelectedTag(5) As Integer
    'Store filter string
    Dim preWordFilter(10) As String
    ''' <summary>
    ''' Holds six filter strings, one per PP list, whereas the Word filter array declared with bound
    ''' 10 holds eleven.
    ''' </summary>
    Public prePPFilter(5) As String
    'Table update state
    Dim UpdateTablePrompt As Boolean = False
    Dim UpdateTableResult As MsgBoxResult

    ''' <summary>
    ''' InitializeComponent must run first so the designer controls exist before any other code
    ''' touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
