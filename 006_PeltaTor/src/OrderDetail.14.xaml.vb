' Declares private helper types for the OrderDetail window. PrevInfo holds previous contact
' values, SeikyuInfo holds billing fields and SoufuInfo holds shipping fields. The file also
' defines column header strings and integer column positions for detail lines, plus mail status
' codes. The only logic is the Clear methods, which reset fields, and Copy, which duplicates a
' SoufuInfo.
Imports System.Windows
Imports System.Windows.Controls
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

Imports Excel = ExcelCreator.Xlsx.Creator
Imports ExcelXls = ExcelCreator

Partial Public Class OrderDetail
    Inherits System.Windows.Window

#Region "OrderDetail specific, no need to modify"

    ''' <summary>
    ''' As a Structure, a new PrevInfo has ZTel set to Nothing until Clear runs. Clear allocates a
    ''' fresh Hashtable instead of emptying the old one, so an earlier copy keeps its entries.
    ''' </summary>
    Private Structure PrevInfo
        Dim Tel As String
        Dim EMail As String
        Dim ZTel As Hashtable
        Public Sub Clear()
            Tel = String.Empty
            EMail = String.Empty
            ZTel = New Hashtable()
        End Sub
    End Structure

    Private Structure SeikyuInfo
        Dim Company As String
        Dim Division As String
        Dim Simei As String
        Dim Yubin As String
        Dim Jusyo As String
        Dim Tel As String
        ''' <summary>
        ''' Resets all six fields to String.Empty rather than Nothing.
        ''' </summary>
        Public Sub Clear()
            Company = String.Empty
            Division = String.Empty
            Simei = String.Empty
            Yubin = String.Empty
            Jusyo = String.Empty
            Tel = String.Empty
        End Sub
    End Structure

    ''' <summary>
    ''' Because SoufuInfo is a class, assignment shares one instance, and Copy is what produces an
    ''' independent one. Copy lists each field by hand, so a new field also needs a line there;
    ''' otherwise copies will hold String.Empty for it.
    ''' </summary>
    Private Class SoufuInfo
        Public Company As String = String.Empty
        Public Division As String = String.Empty
        Public Simei As String = String.Empty
        Public Yubin As String = String.Empty
        Public Jusyo As String = String.Empty
        Public Tel As String = String.Empty
        Public Noshi As String = String.Empty
        Public NoshiText As String = String.Empty
        Public HDeliveryDate As String = String.Empty
        Public HDeliveryTime As String = String.Empty
        Public DeliveryDate As String = String.Empty
        Public DeliveryTime As String = String.Empty
        Public Transfer As String = String.Empty
        Public TransferKbn As String = String.Empty
        Public OkuriNo As String = String.Empty

        Public Function Copy() As SoufuInfo
            Dim info As New SoufuInfo
            info.Company = Company
            info.Division = Division
            info.Simei = Simei
            info.Yubin = Yubin
            info.Jusyo = Jusyo
            info.Tel = Tel
            info.Noshi = Noshi
            info.NoshiText = NoshiText
            info.HDeliveryDate = HDeliveryDate
            info.HDeliveryTime = HDeliveryTime
            info.DeliveryDate = DeliveryDate
            info.DeliveryTime = DeliveryTime
            info.Transfer = Transfer
            info.TransferKbn = TransferKbn
            info.OkuriNo = OkuriNo
            Return info
        End Function
    End Class

    ''' <summary>
    ''' sqlCço͂DetailData̗
    ''' </summary>
    ''' <remarks></remarks>
    Private Class DetailDataColumnName
        ''' <summary>
        ''' There is one header for each Detail property except SvItemId, giving seventeen in all.
        ''' </summary>
        Public Const SOUFUNO As String = "送付先"
        Public Const ITEMID As String = "商品ID"
        Public Const ITEMMEI As String = "商品名"
        Public Const COLOR As String = "カラー"
        Public Const SIZE As String = "サイズ"
        Public Const GENKA As String = "原価"
        Public Const TANKA As String = "単価"
        Public Const SURYO As String = "数量"
        Public Const KINGAKU As String = "金額"
        Public Const ZEIKBN As String = "税区分"
        Public Const SYUKBN As String = "出荷区分"
        Public Const SYUYMD As String = "出荷日"
        Public Const MEMO As String = "メモ"
        Public Const ZSIMEI As String = "送付先名"
        Public Const RECNO As String = "レコードNo"
        Public Const REDUCEDKBN As String = "軽減区分"
        Public Const TAXRATE As String = "税率"
    End Class

    ''' <summary>
    ''' The positions run from 0 to 16 and follow a different order from the headers. For example,
    ''' Genka is 14 although its header comes sixth, and ReducedKbn is 9, right after Zeikbn.
    ''' </summary>
    Private Enum ListColKind As Integer
        SoufuNo = 0
        ItemId = 1
        ItemMei = 2
        Color = 3
        Size = 4
        Tanka = 5
        Suryo = 6
        Kingaku = 7
        Zeikbn = 8
        ReducedKbn = 9
        SyuKbn = 10
        SyuYmd = 11
        Memo = 12
        ZSimei = 13
        Genka = 14
        RecNo = 15
        TaxRate = 16
    End Enum

    ''' <summary>
    ''' These are three distinct status codes, 0, 1 and 2.
    ''' </summary>
    Private Enum MailStatusKind As Integer
        NotSend = 0
        Send = 1
        Sent = 2
    End Enum

#End Region

End Class
