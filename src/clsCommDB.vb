Imports Npgsql

''' <summary>
''' 共通DB：接続、パラメータ付きSQL、メッセージマスタ、印刷ログSEQ
''' </summary>
Public Class clsCommDB

    ''' <summary>
    ''' Overwritten by ListGetSyori with the SEQ returned when it inserts a print log row.
    ''' </summary>
    Public mintPrintSEQ_999 As Integer      '印刷ログSEQ
    Private mcon As NpgsqlConnection

    Public Sub New()
        ' The connection is opened once here and shared by every FncSelect call. A missing
        ' "MT0709A" entry makes the lookup return Nothing and throws NullReferenceException.
        mcon = New NpgsqlConnection(ConfigurationManager.ConnectionStrings("MT0709A").ConnectionString)
        mcon.Open()
    End Sub

    ''' <summary>
    ''' SQL を実行し結果を表で返す。objPrm は名前と値を交互に並べる
    ''' </summary>
    Public Function FncSelect(ByVal strSQL As String, ByVal ParamArray objPrm() As Object) As DataTable
        Dim dtb As New DataTable
        Using cmd As New NpgsqlCommand(strSQL, mcon)
            ' Reads name/value pairs. With an odd count the last name is skipped, so ("@A", 1,
            ' "@B") adds only @A.
            For intI = 0 To objPrm.Length - 2 Step 2
                cmd.Parameters.AddWithValue(CStr(objPrm(intI)), objPrm(intI + 1))
            Next
            Using rdr = cmd.ExecuteReader()
                dtb.Load(rdr)
            End Using
        End Using
        Return dtb
    End Function

    ''' <summary>
    ''' メッセージマスタに intFrom～intTo の番号がすべてあれば True
    ''' </summary>
    Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
        Dim dtb As DataTable = FncSelect("SELECT COUNT(*) AS CNT FROM MMSG WHERE MSGNO BETWEEN @FROM AND @TO", "@FROM", intFrom, "@TO", intTo)
        ' Example: the range 1 to 5 needs COUNT = 5.
        Return CInt(dtb.Rows(0)!CNT) = intTo - intFrom + 1
    End Function

End Class
