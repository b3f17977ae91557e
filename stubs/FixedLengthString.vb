Option Strict Off
Option Explicit On
''' <summary>
''' スタブ: VB6 互換ライブラリ (Microsoft.VisualBasic.Compatibility) の VB6.FixedLengthString の代わり。
''' DnkVBTool が使う New(長さ) と Value だけを持つ。Value は常に指定の文字数
''' （長い文字列は切り、短い文字列は空白で埋める）。
''' </summary>
Namespace Global.Microsoft.VisualBasic.Compatibility.VB6
    Public Class FixedLengthString
        Private ReadOnly m_nLength As Integer
        Private m_szValue As String

        Public Sub New(ByVal length As Integer)
            m_nLength = length
            m_szValue = Space(length)
        End Sub

        Public Property Value() As String
            Get
                Return m_szValue
            End Get
            Set(ByVal value As String)
                m_szValue = Left(value & Space(m_nLength), m_nLength)
            End Set
        End Property
    End Class
End Namespace
