' Stand-in for the Deklarit runtime's SQL Server 2005 handler: it rewrites, at run time, the
' T-SQL forms that SQLite lacks, and reads values where DBNull gives "", 0 or False.
Imports System.Text.RegularExpressions

Namespace Deklarit.Data

    Public Class SqlServer2005Handler

        Private Shared ReadOnly SelectTop As New Regex("\bSELECT\s+TOP\s+(\d+)\s", RegexOptions.IgnoreCase)

        ''' <summary>
        ''' Drops the NOLOCK and UPDLOCK hints, turns SELECT TOP n into LIMIT n at the end of the
        ''' same SELECT, SCOPE_IDENTITY() into last_insert_rowid() and BIGINT IDENTITY(1,1) into
        ''' INTEGER.
        ''' </summary>
        Friend Function Rewrite(ByVal sql As String) As String
            sql = Regex.Replace(sql, "\s*WITH\s*\(\s*(NOLOCK|UPDLOCK)\s*\)", " ", RegexOptions.IgnoreCase)
            sql = Regex.Replace(sql, "SCOPE_IDENTITY\s*\(\s*\)", "last_insert_rowid()", RegexOptions.IgnoreCase)
            sql = Regex.Replace(sql, "BIGINT\s+IDENTITY\s*\(\s*1\s*,\s*1\s*\)", "INTEGER", RegexOptions.IgnoreCase)
            Dim top As Match = SelectTop.Match(sql)
            Do While top.Success
                ' The SELECT ends at the parenthesis that closes its subquery, at a semicolon, or
                ' at the end of the text.
                Dim depth As Integer = 0
                Dim last As Integer = top.Index + top.Length
                Do While last < sql.Length
                    Dim c As Char = sql(last)
                    If c = "("c Then
                        depth += 1
                    ElseIf c = ")"c Then
                        If depth = 0 Then Exit Do
                        depth -= 1
                    ElseIf c = ";"c AndAlso depth = 0 Then
                        Exit Do
                    End If
                    last += 1
                Loop
                sql = sql.Substring(0, top.Index) & "SELECT " & sql.Substring(top.Index + top.Length, last - top.Index - top.Length) &
                    " LIMIT " & top.Groups(1).Value & " " & sql.Substring(last)
                top = SelectTop.Match(sql)
            Loop
            Return sql
        End Function

        Public Function GetString(ByVal reader As IDataReader, ByVal index As Integer) As String
            Return If(reader.IsDBNull(index), "", reader.GetString(index))
        End Function

        Public Function GetString(ByVal reader As IDataReader, ByVal index As Integer, ByRef isNull As Boolean) As String
            isNull = reader.IsDBNull(index)
            Return GetString(reader, index)
        End Function

        Public Function GetInt64(ByVal reader As IDataReader, ByVal index As Integer) As Long
            Return If(reader.IsDBNull(index), 0L, reader.GetInt64(index))
        End Function

        Public Function GetInt64(ByVal reader As IDataReader, ByVal index As Integer, ByRef isNull As Boolean) As Long
            isNull = reader.IsDBNull(index)
            Return GetInt64(reader, index)
        End Function

        Public Function GetBoolean(ByVal reader As IDataReader, ByVal index As Integer) As Boolean
            Return Not reader.IsDBNull(index) AndAlso reader.GetBoolean(index)
        End Function

    End Class

End Namespace
