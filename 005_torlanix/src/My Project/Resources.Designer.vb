Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The program's texts: report data-source errors, the report designer's menu headers and the
    ''' PDF options dialog's messages.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Friend ReadOnly Property EXC_INVALID_REPORT_DATA_SOURCE_CONFIG() As String
            Get
                Return "报表数据源配置无效。"
            End Get
        End Property

        Friend ReadOnly Property strObjectDataSource() As String
            Get
                Return "对象数据源"
            End Get
        End Property

        Friend ReadOnly Property strObjectName() As String
            Get
                Return "对象名称"
            End Get
        End Property

        Friend ReadOnly Property strFieldDataSource() As String
            Get
                Return "字段数据源"
            End Get
        End Property

        Friend ReadOnly Property strMsgPDFOptionsDlg01() As String
            Get
                Return "请输入主密码。"
            End Get
        End Property

        Friend ReadOnly Property strMsgPDFOptionsDlg02() As String
            Get
                Return "请输入用户密码。"
            End Get
        End Property

        Friend ReadOnly Property strMsgPDFOptionsDlg03() As String
            Get
                Return "主密码与用户密码不能相同。"
            End Get
        End Property
    End Module
End Namespace
