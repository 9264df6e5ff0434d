' Declares the controls and fields of a DotNetBar office form, plus its construction and disposal.
' A context menu bar groups cancel and delete commands under cash, card, non-auto and medical card
' headings, and a tab control holds three FarPoint Spread grids, each paired with its own sheet.
' Public fields let other code hand the form a user record, a kiosk flag and a three-slot record
' array.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCashList
    Inherits DevComponents.DotNetBar.OfficeForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods bind to these items through Handles clauses, so renaming a
    ''' field breaks those bindings.
    ''' </summary>
    Friend WithEvents MenuBar As DevComponents.DotNetBar.ContextMenuBar
    Friend WithEvents MenuBarCash As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuCashOneCancel As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuCashAllCancel As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents MenuBarCard As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuCardOneCancel As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents MenuBarNonAuto As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuNonAutoDelete As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents chksaupja As DevComponents.DotNetBar.CheckBoxItem
    Friend WithEvents btn_Cancel As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents Bar As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents spr_Cashlist3_Sheet2 As FarPoint.Win.Spread.SheetView
    Friend WithEvents spr_Cashlist3_Sheet3 As FarPoint.Win.Spread.SheetView
    Friend WithEvents SuperTabControlPanel9 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents tab_MHCardControl As DevComponents.DotNetBar.SuperTabControl
    Friend WithEvents SuperTabControlPanel10 As DevComponents.DotNetBar.SuperTabControlPanel
    ''' <summary>
    ''' Each grid below is paired with a SheetView that holds its rows, so the grid and sheet must
    ''' be renamed together.
    ''' </summary>
    Friend WithEvents spr_MHCardlist1 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spr_MHCardlist1_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents tab_MHcardlist1 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabControlPanel11 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents tab_MHcardlist2 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabControlPanel12 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents spr_MHCardlist3 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spr_MHCardlist3_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents tab_MHcardlist3 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents LabelItem2 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents cmb_MHcardName As DevComponents.DotNetBar.ComboBoxItem
    Friend WithEvents ButtonItem1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents tab_MH As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents spr_MHCardlist2 As FarPoint.Win.Spread.FpSpread
    Friend WithEvents spr_MHCardlist2_Sheet1 As FarPoint.Win.Spread.SheetView
    Friend WithEvents MediCard As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents mnuMediCardCancel As DevComponents.DotNetBar.ButtonItem

    Public cUsrR As pelnodexVarSetup.clsVarSetup.userRecord
    Public KioskUse As Boolean
    ''' <summary>
    ''' The upper bound 2 gives three elements, indexed 0 through 2.
    ''' </summary>
    Friend snR(2) As pelnodexCalculateStructure.clsCalculateStructure.snRecord

    Dim CashR As CashRecord

    ''' <summary>
    ''' InitializeComponent must run first so the WithEvents fields hold live controls before any
    ''' handler can fire.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is only released on an explicit dispose, not during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is always disposed even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
