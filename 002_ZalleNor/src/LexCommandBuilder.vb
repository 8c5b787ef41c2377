' Builds parameterized SQL Anywhere INSERT and UPDATE commands from field, value and type triples
' queued by AddParameter. Each command gets one positional ? placeholder per field, in the order
' the fields were added. Parameters are added in that same order, so position alone links each
' placeholder to its value.
Imports Sap.Data.SQLAnywhere
Public Class LexCommandBuilder

	''' <summary>
	''' Three parallel collections: the Nth entry of each describes one column, so AddParameter must
	''' grow them together.
	''' </summary>
	Private _fields As New Collection
	Private _values As New Collection
	Private _types As New Collection

	Public Sub New()


	End Sub

	Public Sub AddParameter(ByVal field As String, ByVal value As Object, Optional ByVal type As SADbType = SADbType.VarChar)
		_fields.Add(field)
		_values.Add(value)
		_types.Add(type)
	End Sub

	Public Function InsertCommand(ByVal table As String) As SACommand
		Dim cmd As SACommand
		Dim sql As String = ""
		Dim fieldPart As String = ""
		Dim valuePart As String = ""
		Dim param As SAParameter

		For Each sName As String In _fields
			If fieldPart <> "" Then
				fieldPart &= ","
				valuePart &= ","
			End If
			fieldPart &= sName
			valuePart &= "?"
		Next

		sql = "INSERT INTO " & table & " (" & fieldPart & ") VALUES(" & valuePart & ")"

		cmd = New SACommand(sql)
		' Collection is 1-based, hence 1 To Count; parameters are unnamed, so their order must
		' match the ? list above.
		For i As Integer = 1 To _values.Count
			param = New SAParameter("", _values(i))
			param.SADbType = _types(i)
			cmd.Parameters.Add(param)
		Next

		Return cmd
	End Function

	Public Function UpdateCommand(ByVal table As String, ByVal whereClause As String) As SACommand
		Dim cmd As SACommand
		Dim sql As String = ""
		Dim fieldPart As String = ""
		Dim param As SAParameter
		Dim fieldName As String

		For Each sName As String In _fields
			fieldName = sName
			If fieldPart <> "" Then
				fieldPart &= ","
			End If
			fieldPart &= fieldName & "=?"
		Next

		sql = "UPDATE " & table & " SET " & fieldPart & " WHERE " & whereClause

		cmd = New SACommand(sql)
		For i As Integer = 1 To _values.Count
			fieldName = _fields(i)
			param = New SAParameter("", _values(i))
			param.SADbType = _types(i)
			cmd.Parameters.Add(param)
		Next

		Return cmd
	End Function
End Class
