Imports System.Linq
''' <summary>
''' Manages import-format definitions in the SIWAKE table.
''' </summary>
Public Class Siwake
#Region "列挙"
    ''' <summary>仕分けファイルの区切り種類</summary>
    Public Enum SiwakeTypeKind As Byte
        ''' <summary>データの区切りがセパレーター</summary>
        Separator = System.Byte.MinValue
        'Separator
        '   1       2       3       4       5...
        'dt1,dt2,dt3,dt4,dt5,dt6
        'dt1,dt2,\,dt4,dt5,dt6
        ''' <summary>データの区切りが括弧で一部引用符を含まないタイプ</summary>
        Bracket1 = 1
        'Bracket1
        '   1       2       3       4       4...
        'dt1,dt2,"(dt3,dt4,dt5)","dt6"
        ''' <summary>データの区切りが括弧で一部引用符を含むタイプ</summary>
        Bracket2 = 2
        'Bracket2
        '	1			2			3			4			4...
        '"dt1","dt2","(dt3,\")dddd\"",dt4)","dt5"
        ''' <summary>データの区切りが括弧で一部引用符を含まないタイプ</summary>
        Bracket3 = 3
        'Bracket3
        '	1		2		3		4	4...
        '"dt1","dt2",(dt3,dt4,dt5),"dt6"
        ''' <summary>楽天市場</summary>
        Bracket4 = 4
        '楽天など
        '	1			2			3		4		4...
        '"dt\1","d'\'t2","(dt3,\(dt4\)\,dt56\) )dt5 )","dt6"
        Bracket5 = 5
        '楽天などでカンマを含まない場合の対応	
        '	1			2			3		4		4...
        '"dt\1",dt,（dt３,dt\)dt5\）,dt4dt4dt4,"dt6"
        Bracket6 = 6
        '支払種別１～３の中にカンマを含まない場合
        '楽天、ヤフーなどの仕分け用
        Bracket7 = 7
        ''' <summary>
        ''' From here on the members carry explicit numbers 8 to 12. Reordering them leaves
        ''' their values unchanged, and a new member needs a number that is not already in use.
        ''' </summary>
        Tab = 8
        'ヤフー(Match)
        Rakuten = 9
        '楽天(Match)
        Freeline = 10
        FreeBody = 11
        WooCommerce = 12
    End Enum
#End Region
#Region "メンバー変数"
    Dim _db As Database = Nothing
#End Region
#Region "コンストラクター"
    ''' <summary>
    ''' コンストラクター
    ''' </summary>
    ''' <param name="db">データベースオブジェクト</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef db As Database)
        _db = db
    End Sub
#End Region
#Region "削除"
    ''' <summary>
    ''' Deletes every SIWAKE row with this format name, not just one. A name with no rows
    ''' deletes nothing and raises no error here.
    ''' </summary>
    Public Sub Delete(ByVal fmtName As String)
        Dim sql As String
        sql = <SQL>
			DELETE FROM [SIWAKE]
			WHERE [FMT_NAME] = '<%= _db.Escape(fmtName) %>'
		 </SQL>.Value.Trim().Replace(vbTab, " ")
        _db.Execute(sql)
    End Sub
#End Region
    ''' <summary>DBorCSV区分</summary>
    Enum DBorCSVKind
        ''' <summary>
        ''' Numbering starts at 1, so CSV=2, Excel=3, Tsuhan=4 and SQLServer=5. An unset
        ''' variable of this type holds 0, which matches no member.
        ''' </summary>
        Access = 1
        CSV
        Excel
        Tsuhan
        SQLServer
        ''' <summary>Tsuhan and Access under the names the 仕訳 callers use.</summary>
        中間テーブル = Tsuhan
        Tokui = Tsuhan
        Database = Access
    End Enum
End Class
