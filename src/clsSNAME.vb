Imports System.Data.OracleClient

Namespace clsSNAME
    '***************************************************************
    '*名称マスタ（SNAME）
    '***************************************************************
    Public Class mclsSNAME
        Inherits mclsMaster

        ''' <summary>
        ''' The first three fields are the search key the caller fills in; NM and VALUE1 receive the
        ''' result.
        ''' </summary>
        Public Structure SNAME項目
            Public mintKAISYA As Integer
            Public mintMAIN As Integer
            Public mlngSUB As Long
            Public mstrNM As String
            Public mdecVALUE1 As Decimal
        End Structure
        ''' <summary>
        ''' One element (upper bound 0). fncその他名_get reads its key from element 0 and writes its
        ''' result there too.
        ''' </summary>
        Public mudtSNAME(0) As SNAME項目

        '********************************************************
        '*機能      :名称マスタその他名GET
        '*返り値    :True:有り False:無し
        '*機能説明  :会社・Main・Subで検索し、NMとVALUE1をmudtSNAME(0)にセットする
        '********************************************************
        Public Function fncその他名_get() As Boolean
            Dim cmd As New OracleCommand("SELECT NM, VALUE1 FROM SNAME " &
                                         "WHERE KAISYA = :KAISYA AND MAIN = :MAIN AND SUB = :SUB", mcnnMate)
            ' With on the array element updates the stored structure in place, so the results stay
            ' in mudtSNAME(0).
            With mudtSNAME(0)
                Call cmd.Parameters.AddWithValue("KAISYA", .mintKAISYA)
                Call cmd.Parameters.AddWithValue("MAIN", .mintMAIN)
                Call cmd.Parameters.AddWithValue("SUB", .mlngSUB)
                Dim rdr As OracleDataReader = cmd.ExecuteReader()
                ' Only the first returned row is used. If no row matches, NM and VALUE1 keep their
                ' previous values, so the caller must check the result.
                fncその他名_get = rdr.Read()
                If fncその他名_get Then
                    ' A NULL NM becomes "", because DBNull.ToString returns an empty string.
                    .mstrNM = rdr("NM").ToString
                    ' A NULL VALUE1 makes CDec throw InvalidCastException rather than return
                    ' False.
                    .mdecVALUE1 = CDec(rdr("VALUE1"))
                End If
                Call rdr.Close()
            End With
        End Function
    End Class
End Namespace
