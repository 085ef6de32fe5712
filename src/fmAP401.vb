Option Explicit On
Imports VB = Microsoft.VisualBasic

Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.ComponentModel

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1Command

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fmAP401
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ' The columns of fgEdit, in the order of the header that initForm sets.
    Private Const FGCOL_PRODDate As Integer = 0     '製造日付
    Private Const FGCOL_ItemName As Integer = 1     '商品
    Private Const FGCOL_Price As Integer = 2        '単価
    Private Const FGCOL_BBQty As Integer = 3        '上期
    ''' <summary>
    ''' 3 is the opening stock, the closing stock of the last saved day, while 4 holds the day's
    ''' production. Keep the two apart when reading or importing.
    ''' </summary>
    Private Const FGCOL_Qty As Integer = 4          '生產
    Private Const FGCOL_InQty As Integer = 5        '移動（内）－移動（外）
    Private Const FGCOL_OutQty As Integer = 6       '移動出
    ''' <summary>
    ''' Gifts, tasting and off-shelf (7 to 9) sit between the transfer columns and the sales columns.
    ''' </summary>
    Private Const FGCOL_GQty As Integer = 7         '贈送
    Private Const FGCOL_TQty As Integer = 8         '試吃
    Private Const FGCOL_ODQty As Integer = 9        '報廢
    Private Const FGCOL_SaleQty As Integer = 10     '販売数
    ''' <summary>
    ''' Each amount column follows its own quantity column: 11 is the amount for sales at 10, and 13
    ''' is the amount for leftovers at 12.
    ''' </summary>
    Private Const FGCOL_SaleAmt As Integer = 11      '金額
    Private Const FGCOL_PCQty As Integer = 12       '本日売残
    Private Const FGCOL_PCAmt As Integer = 13       '金額
    Private Const FGCOL_AdjustQty As Integer = 14    '在庫調整（翌日分）
    Private Const FGCOL_Remark As Integer = 15       '備註說明
    Private Const mcPRODCODE As String = "P"

    Private mvCakeKPTYPE As String
    Private mvUpdateFlag As String

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components stays Nothing when the designer created no components, and these are
            ' released only on an explicit Dispose call, not during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs from Finally, so the base form is still disposed even if releasing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
