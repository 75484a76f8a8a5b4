Option Strict Off
Option Explicit On
Imports System.Windows.Forms


'--------------------------------------------------------------------
''' <summary>
'''   DataGridView の 
'''   DataGridViewImageColumn の代替
'''   「DataGridViewImage「ドラッグアンドドロップ」列」
'''   を、表す DataGridView 列 UserControl コントロールを定義します。
''' </summary>
'''<remarks>
'''<para>
''' DataGridViewのImage列といえば、大概の画像ファイルフォーマットに対応しているのですが、
''' png形式の画像に限ってのみ、セルマージンがゼロにならない問題があるため、
''' 剝ぎ取れるようなコードに挑戦しました。
'''</para>
'''</remarks>
Public Class UC_DataGridViewDragDropImageColumn : Inherits DataGridViewImageColumn

#Region "メンバー変数"

#End Region

#Region "コンストラクタ"
    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' デフォルト.コンストラクタ
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Public Sub New()
        '** スーパークラスを呼ぶ **
        MyBase.New()
        ' Zoom scales the default image to fit the cell and keeps its aspect ratio.
        MyBase.Image = My.Resources.ドラッグアンドドロップ
        MyBase.ImageLayout = DataGridViewImageCellLayout.Zoom
    End Sub
#End Region

#Region "プロパティー"
    ''' <summary>
    ''' This hides the base Image, so callers typed as DataGridViewImageColumn bypass the copy
    ''' below.
    ''' </summary>
    Property Image() As Image
        Get
            Return MyBase.Image
        End Get

        Set
            ' Keeps a Clone copy, so later changes to the caller's image do not reach the column.
            ' Nothing clears the image.
            MyBase.Image = If(Value Is Nothing, Nothing, Value.Clone)

        End Set
    End Property
#End Region

#Region "メソッド"


#End Region


End Class 'UC_DataGridViewDragDropImageColumn
