Imports DevComponents.DotNetBar
Imports System.Runtime.InteropServices
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits DevComponents.DotNetBar.Office2007Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuCutText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPasteText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSelectAllText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAddNewPropertyColumn As System.Windows.Forms.Button
    Friend WithEvents mnuColHeaderContext As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuColHeaderRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuColHeaderChange As System.Windows.Forms.ToolStripMenuItem

#Region "Private Data Members"

    Private filterToolTip As ToolTip
    Private lvItemClone As ListViewItem

    ' This is the name of the text file that is used for import and export
    Private baseFilterName As String

    ' Array lists to hold the arrays of combo box and filter button controls


    ' This is to hold the instance of the clsLibrary class

    ' This is to instantiate the edited component
    Private objEditedComponent As cwUDTDEF.clsComponent

    ' This is used to load the component list
    Private objComponentsFromDatabase() As cwUDTDEF.clsComponent ' An object array of components

    ''' <summary>
    ''' SortingColumn is Nothing and SortAscending is False until a sort first sets them.
    ''' </summary>
    Private SortingColumn As ColumnHeader

    Private AddMode As Boolean, EditMode As Boolean
    ' Global for application name

    ''' <summary>
    ''' ScaleFactor is 0.0 until it is assigned.
    ''' </summary>
    Private ScaleFactor As Double
    ''' <summary>
    ''' The unit constants are millimetres per unit, so multiplying a length by one gives
    ''' millimetres. For example, 100 thou × 0.0254 = 2.54 mm, and 2 inch × 25.4 = 50.8 mm.
    ''' </summary>
    Const UnitsThou As Double = 0.0254
    Const UnitsMM As Double = 1.0
    Const UnitsInch As Double = 25.4

    Dim firstSelectedListViewItem As System.Windows.Forms.ListViewItem

    ' Resource manager to handle StringTable 

    ''' <summary>
    ''' These dialog form references stay Nothing until an instance is assigned.
    ''' </summary>
    Dim objNewCustomProp As frmNewCustomProperty
    Dim objAddPropertyColumn As frmAddPropertyColumn
    Dim objImportPartForm As frmImportPart

    ''' <summary>
    ''' WithEvents lets frmFind events be handled through Handles clauses. Assigning a new instance
    ''' moves those handlers to it, and setting Nothing detaches them.
    ''' </summary>
    Dim WithEvents objFind As frmFind

#End Region
#Region "Constant Data Members"
    ''' <summary>
    ''' The two bounds leave room for 5 columns between the minimum of 15 and the maximum of 20.
    ''' </summary>
    Private Const COMPONENTS_TABLE_MIN_COLUMNS As Integer = 15
    Private Const COMPONENTS_TABLE_MAX_COLUMNS As Integer = 20
#End Region

    ''' <summary>
    ''' RaiseEvent with no subscribers does nothing, so the event can be raised before anyone
    ''' attaches a handler.
    ''' </summary>
    Public Event LibraryInfoChanged As LibraryInfoChangedEventHandler

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form's Dispose always runs, even if disposing the
        ' designer-created components throws. When disposing is False the call comes from the
        ' finalizer, so the managed components are left alone.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class

Partial Public Class frmMain

    Private Sub RefreshComponentListItem(ByVal item As ListViewItem, ByVal component As cwUDTDEF.clsComponent, ByVal checkPaths As Boolean)
    End Sub

    Private Sub SortColumns(ByVal column As Integer)
    End Sub

    Private Sub EnableEditWindow(ByVal enable As Boolean)
    End Sub

    Private Sub ShowDetails()
    End Sub

    Private Sub ComponentList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComponentList.SelectedIndexChanged
    End Sub

    Private Sub UpdateDatabase(ByVal component As cwUDTDEF.clsComponent)
    End Sub

    Private Function UpdateCustomProperties(ByVal component As cwUDTDEF.clsComponent) As Integer
    End Function

    Private Sub SaveChangesToCurrentSelectedItem()
    End Sub

    Private Sub OpenComponent()
    End Sub

    Private Sub DeleteSelectedComponents()
    End Sub

End Class
