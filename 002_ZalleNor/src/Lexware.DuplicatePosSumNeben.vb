' Copies a position-sum row into a new FK_PosSumNeben record under another order number by
' building an insert command column by column. It returns True on success, and False when the row
' is missing or the insert fails, in which case the Message event reports the failure.
Imports System.Net.Http
Imports System.Net.Http.Headers

Imports RestSharp
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports Sap.Data.SQLAnywhere

Partial Public Class Lexware

	Private Function DuplicatePosSumNeben(row As DataRow, AuftragsNr As String, Kennung As Type) As Boolean
		Dim BdABuilder As New LexCommandBuilder
		DuplicatePosSumNeben = False
		If Not row Is Nothing Then
			Dim cmdDuplicateBdA As SACommand
			' Each source column becomes one parameter, except l-prefixed columns that are null or
			' not above zero, which are left out of the insert.
			For i As Integer = 0 To row.ItemArray.Count - 1
				Select Case row.Table.Columns(i).ColumnName
					Case "AuftragsNr"
						BdABuilder.AddParameter(row.Table.Columns(i).ColumnName, AuftragsNr, SADbType.VarChar)
					Case "AuftragsKennung"
						BdABuilder.AddParameter(row.Table.Columns(i).ColumnName, Kennung, SADbType.SmallInt)
					' Audit columns are not copied: both timestamps get the current time and both
					' user columns get the selected profile's user.
					Case "System_created", "System_updated"
						BdABuilder.AddParameter(row.Table.Columns(i).ColumnName, Now, SADbType.DateTime)
					Case "System_created_user", "System_updated_user"
						BdABuilder.AddParameter(row.Table.Columns(i).ColumnName, main.selectedProfile.user, SADbType.VarChar)
					Case Else
						If row.Table.Columns(i).ColumnName.StartsWith("l") Then
							If Not IsDBNull(row(i)) AndAlso row(i) > 0 Then
								BdABuilder.AddParameter(row.Table.Columns(i).ColumnName, row(i), SADbType.VarChar)
							End If
						Else
							' The SQL type follows the .NET type name without its System. prefix,
							' so System.Int64 maps to Integer and System.Decimal to Double; any
							' other type goes as VarChar.
							Select Case row.Table.Columns(i).DataType.ToString.Replace("System.", "")
								Case "DateTime"
									BdABuilder.AddParameter(row.Table.Columns(i).ColumnName, row(i), SADbType.DateTime)
								Case "UInt16", "Int16", "UInt32", "Int32", "UInt64", "Int64", "Byte"
									BdABuilder.AddParameter(row.Table.Columns(i).ColumnName, row(i), SADbType.Integer)
								Case "Single", "Double", "Decimal"
									BdABuilder.AddParameter(row.Table.Columns(i).ColumnName, row(i), SADbType.Double)
								Case Else
									BdABuilder.AddParameter(row.Table.Columns(i).ColumnName, row(i), SADbType.VarChar)
							End Select
						End If
				End Select
			Next
			cmdDuplicateBdA = BdABuilder.InsertCommand("FK_PosSumNeben")
			Try
				main.lc.ExecuteNonQuery(cmdDuplicateBdA)
				DuplicatePosSumNeben = True
			Catch ex As Exception
				RaiseEvent Message(ex.Message, "", frmMain.LogIcons.Error)
				Return False
			End Try
		End If
		' Returns False when row is Nothing, otherwise True after a successful insert.
		Return DuplicatePosSumNeben
	End Function

End Class
