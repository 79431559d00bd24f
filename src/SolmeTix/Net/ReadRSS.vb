' Reads an RSS feed into a list of per-item hashtables and finds a project's version in it.
' ReadItems loads the feed with DataSet.ReadXml and turns each row of the "item" table into a
' Hashtable keyed by column name. getProjectVersion calls ReadItems and scans those tables by
' title.
Namespace SolmeTix.Net

    Public Class ReadRSS

        'RSSの各項目を読み込む
        Public Function ReadItems(ByVal strURL As String) As ArrayList

            Dim dsRSS As New DataSet
            Dim alItems As New ArrayList
            Dim alColumns As New ArrayList
            Dim intCol, intRow As Integer
            Dim dtItem As DataTable
            Dim htItem As Hashtable

            ' Any failure, including a feed with no item table (dtItem is Nothing), is swallowed,
            ' so the caller gets the items built so far, often an empty list.
            Try
                dsRSS.ReadXml(strURL)
                dtItem = dsRSS.Tables("item")

                For intCol = 0 To dtItem.Columns.Count - 1
                    alColumns.Add(dtItem.Columns(intCol).ColumnName)
                Next

                For intRow = 0 To dtItem.Rows.Count - 1
                    htItem = New Hashtable
                    For intCol = 0 To dtItem.Columns.Count - 1
                        htItem.Add(alColumns(intCol), dtItem.Rows(intRow)(intCol))
                    Next
                    alItems.Add(htItem)
                Next
            Catch ex As Exception
            End Try

            Return alItems

        End Function

        'プロジェクトのバージョンを取得
        Public Function getProjectVersion(ByVal strURL As String, ByVal strProject As String) As Object

            Dim intIndex As Integer
            Dim alItems As ArrayList = ReadItems(strURL)
            Dim strVersion As String = ""

            ' Only the first item whose title equals strProject is used, and no match returns an
            ' empty string; a subject of "abcdefghij1.2.3" yields "1.2.3".
            For intIndex = 0 To alItems.Count - 1
                Dim htItem As Hashtable = CType(alItems(intIndex), Hashtable)
                If strProject = htItem("title") Then
                    ' Drops the first 10 characters. A missing or shorter subject gives an empty
                    ' string.
                    strVersion = Mid(htItem("subject") & "", 11)
                    Exit For
                End If
            Next

            Return strVersion

        End Function

    End Class

End Namespace
