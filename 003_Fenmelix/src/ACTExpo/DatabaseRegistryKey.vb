Imports System.Text
Imports Fenmelix.ACTExpo.DirectAccess
Imports Act.UI

Namespace ACTExpo
''' <summary>
''' Class DatabaseRegistryKey
'''  
''' </summary>
''' <remarks></remarks>

Public Class DatabaseRegistryKey

#Region " ctors vars "

	Private Name As String
	''' <summary>
	''' Ten rows of 450 characters each, giving 10 * 450 = 4500.
	''' </summary>
	Private Const MAX_STRING_LENGTH As Integer = 4500 'Max length (9*SETTINGSTRINGVALUE + SETTINGSTRINGVALUE)
	Private Const SETTING_FIELD_LENGTH As Integer = 450 'Length of a single field

	''' <summary>
	''' Initializes a new instance of the <see cref="DatabaseRegistryKey" /> class.
	''' </summary>
	''' <param name="addon">The addon.</param>
	''' <param name="name">The name.</param>
	Public Sub New(ByVal addon As FenmelixAddon, ByVal name As String)
		' The key is upper-cased. For example, addon "Expo" and name "colors" give
		' "/FENMELIX/EXPO/COLORS".
		Me.Name = String.Format("/FENMELIX/{0}/{1}", addon.Name.ToUpper, name.ToUpper)
	End Sub

#End Region

#Region " IsEdited "

	''' <summary>
	''' Gets the last edited date, as local time.
	''' </summary>
	''' <param name="connection">The connection.</param>
	''' <returns>System.Nullable(Of System.DateTime).</returns>
	Public ReadOnly Property LastEdited(Optional ByVal connection As ACTConnection = Nothing) As System.Nullable(Of System.DateTime)
		Get
			Dim retour As System.Nullable(Of System.DateTime) = Nothing
			' The connection is closed only when this method opened it. A connection passed in by
			' the caller stays open.
			Dim activateCloseConnection As Boolean = connection Is Nothing

			If connection Is Nothing Then connection = New ACTConnection()

			Dim command As New SqlClient.SqlCommand
			command.Connection = connection.StartSession(ActApplication.Instance)

			Dim dr As SqlClient.SqlDataReader = Nothing

			Try
				' Only the base row is read. The suffixed chunk rows are not considered.
				command.CommandText = "Select EDITDATE FROM TBL_SETTING WHERE NAME Like @name"
				command.Parameters.AddWithValue("@name", Name.Replace("[", "[[]").Replace("%", "[%]").Replace("_", "[_]"))
				dr = command.ExecuteReader
				If dr.HasRows Then
					dr.Read()
					' EDITDATE is written as UTC by Insert and Update, so it is converted back to
					' local time here.
					If dr(0) IsNot Nothing Then retour = CDate(dr(0)).ToLocalTime()
				End If
			Catch ex As Exception

			Finally
				Try
					dr.Close()
				Catch ex As Exception

				End Try

				If activateCloseConnection = True Then
					connection.CloseConexion()
				End If
			End Try
			Return retour

		End Get
	End Property

#End Region

#Region " GetValue "

	''' <summary>
	''' Gets the value.
	''' </summary>
	''' <param name="connection">The connection.</param>
	''' <returns>System.String.</returns>
	Public Function GetValue(Optional ByVal connection As ACTConnection = Nothing) As String
		Dim retour As String = Nothing
		Dim activateCloseConnection As Boolean = connection Is Nothing
		If connection Is Nothing Then connection = New ACTConnection()

		Dim command As New SqlClient.SqlCommand
		command.Connection = connection.StartSession(ActApplication.Instance)

		Dim dr As SqlClient.SqlDataReader = Nothing

		' The rows are read in the order Name, Name1 … Name9 and appended. Missing rows are
		' skipped, a failed read makes the result Nothing, and it stays Nothing when no row exists.
		For Each key As String In GetKeyIncrementedNames()
			Try
				command.CommandText = "Select SETTINGSTRINGVALUE FROM TBL_SETTING WHERE NAME Like @name"
				' The same command is reused for every key, so the previous @name parameter must
				' be removed before it is added again.
				command.Parameters.Clear()
				command.Parameters.AddWithValue("@name", key.Replace("[", "[[]").Replace("%", "[%]").Replace("_", "[_]"))
				dr = command.ExecuteReader
				If dr.HasRows Then
					dr.Read()
					retour &= dr(0).ToString
				End If
			Catch ex As Exception
				retour = Nothing
				Exit For
			Finally
				Try
					dr.Close()
				Catch ex As Exception

				End Try
			End Try

		Next

		If activateCloseConnection = True Then
			Try
				connection.CloseConexion()
			Catch ex As Exception

			End Try
		End If

		Return retour
	End Function

	''' <summary>
	''' Gets the value.
	''' </summary>
	''' <param name="defaultValue">The default value.</param>
	''' <param name="connection">The connection.</param>
	''' <returns>System.String.</returns>
	Public Function GetValue(ByVal defaultValue As String, Optional ByVal connection As ACTConnection = Nothing) As String
		Dim retour As String = GetValue(connection)
		' In VB, Nothing compares equal to String.Empty, so the default is used both when no row
		' exists and when the stored value is empty.
		If retour = String.Empty Then
			retour = defaultValue
		End If

		Return retour
	End Function

#End Region

#Region " SetValue "

	''' <summary>
	''' Sets the value.
	''' </summary>
	''' <param name="value">The value.</param>
	''' <param name="connection">The connection.</param>
	''' <returns>System.Boolean.</returns>
	Public Function SetValue(ByVal value As String, Optional ByVal connection As ACTConnection = Nothing) As Boolean
		Dim retour As Boolean

		Dim activateCloseConnection As Boolean = connection Is Nothing
		If connection Is Nothing Then connection = New ACTConnection()

		' Chunkify throws for values over 4500 characters before any row is touched.
		Dim chunks As List(Of String) = Chunkify(value)
		Dim keys As List(Of String) = GetKeyIncrementedNames()


		' For each of the ten slots: an existing row with text is updated, an existing row whose
		' chunk is empty is deleted so that leftovers from a longer earlier value disappear, and a
		' missing row is inserted only when it has text. The returned flag is False when any
		' operation fails, and it is False when none ran.
		Dim failed As Boolean
		For i As Integer = 0 To keys.Count - 1
			If KeyAlreadyExists(keys(i), connection) = True Then
				If chunks(i) <> String.Empty Then
					retour = Update(chunks(i), keys(i), connection)
					If Not retour Then failed = True
				Else
					retour = Delete(keys(i), connection)
					If Not retour Then failed = True
				End If
			Else 'Insert
				If chunks(i) <> String.Empty Then
					retour = Insert(chunks(i), keys(i), connection)
					If Not retour Then failed = True
				End If
			End If
		Next
		If failed Then retour = False

		If activateCloseConnection = True Then
			Try
				connection.CloseConexion()
			Catch ex As Exception

			End Try
		End If

		Return retour
	End Function

	''' <summary>
	''' Inserts the settings.
	''' </summary>
	''' <param name="value">The value.</param>
	''' <param name="name">The name.</param>
	''' <param name="connection">The connection.</param>
	Private Function Insert(ByVal value As String, ByVal name As String, ByVal connection As ACTConnection) As Boolean
		Dim retour As Boolean

		Dim guid As Guid = Guid.NewGuid
		Dim command As New SqlClient.SqlCommand
		command.Connection = connection.StartSession(ActApplication.Instance)
		Try
			command.CommandText = "INSERT INTO TBL_SETTING ([SETTINGID],[NAME],[SETTINGSTRINGVALUE],[EDITUSERID],[EDITDATE]) VALUES (@settingId,@name,@value,@editUserId, @editDate)"
			command.Parameters.AddWithValue("@settingId", guid.ToString())
			command.Parameters.AddWithValue("@name", name)
			command.Parameters.AddWithValue("@value", value)
			command.Parameters.AddWithValue("@editUserId", ActApplication.Instance.ActFramework.CurrentUser.ID.ToString())
			' Stored as UTC so that LastEdited can convert it to local time.
			command.Parameters.AddWithValue("@editDate", Date.UtcNow)
			' True only when exactly one row was affected. Errors leave the result False.
			retour = command.ExecuteNonQuery = 1
		Catch ex As Exception

		Finally
		End Try

		Return retour
	End Function

	''' <summary>
	''' Updates the settings.
	''' </summary>
	''' <param name="value">The value.</param>
	''' <param name="name">The name.</param>
	''' <param name="connection">The connection.</param>
	Private Function Update(ByVal value As String, ByVal name As String, ByVal connection As ACTConnection) As Boolean
		Dim retour As Boolean

		Dim guid As Guid = Guid.NewGuid
		Dim command As New SqlClient.SqlCommand
		command.Connection = connection.StartSession(ActApplication.Instance)
		Try
			command.CommandText = "UPDATE TBL_SETTING  SET [SETTINGSTRINGVALUE]=@value,[EDITUSERID]=@editUserId,[EDITDATE] = @editDate WHERE [NAME]=@name"
			command.Parameters.AddWithValue("@value", value)
			command.Parameters.AddWithValue("@editUserId", ActApplication.Instance.ActFramework.CurrentUser.ID.ToString())
			command.Parameters.AddWithValue("@editDate", Date.UtcNow)
			command.Parameters.AddWithValue("@name", name)
			retour = command.ExecuteNonQuery = 1
		Catch ex As Exception

		Finally
		End Try

		Return retour
	End Function

	''' <summary>
	''' Deletes the setting.
	''' </summary>
	''' <param name="name">The name.</param>
	''' <param name="connection">The connection.</param>
	Private Function Delete(ByVal name As String, ByVal connection As ACTConnection) As Boolean
		Dim retour As Boolean

		Dim command As New SqlClient.SqlCommand
		command.Connection = connection.StartSession(ActApplication.Instance)
		Try
			command.CommandText = "DELETE FROM TBL_SETTING WHERE Name = @name"
			command.Parameters.AddWithValue("@name", name)
			retour = command.ExecuteNonQuery = 1
		Catch ex As Exception

		End Try

		Return retour
	End Function


	''' <summary>
	''' Determines whether [the specified connection] [key already exists] [the specified name].
	''' </summary>
	''' <param name="name">The name.</param>
	''' <param name="connection">The connection.</param>
	''' <returns><c>true</c> if [the specified connection] [key already exists] [the specified name]; otherwise, <c>false</c>.</returns>
	Public Function KeyAlreadyExists(ByVal name As String, ByVal connection As ACTConnection) As Boolean
		' Any row matching the name makes this True. Errors leave it False.
		Dim activateCloseConnection As Boolean = connection Is Nothing
		If connection Is Nothing Then
			connection = New ACTConnection()
		End If
		Dim retour As Boolean

		Dim command As New SqlClient.SqlCommand
		Dim dr As SqlClient.SqlDataReader = Nothing
		command.Connection = connection.StartSession(ActApplication.Instance)
		Try
			command.CommandText = "SELECT * FROM TBL_SETTING WHERE NAME LIKE @name"
			' LIKE treats [, % and _ as patterns, so they are escaped to match the name alone.
			command.Parameters.AddWithValue("@name", name.Replace("[", "[[]").Replace("%", "[%]").Replace("_", "[_]"))
			dr = command.ExecuteReader

			retour = dr.HasRows

		Catch ex As Exception

		Finally
			Try
				dr.Close()
			Catch ex As Exception

			End Try
			If activateCloseConnection = True Then connection.CloseConexion()
		End Try

		Return retour
	End Function


	''' <summary>
	''' Parses a string into chunks, (10*450= 4500)
	''' </summary>
	''' <param name="input">The input.</param>
	''' <returns>List(Of String).</returns>
	Private Shared Function Chunkify(ByVal input As String) As List(Of String)
		' Ten preset empty slots let SetValue index 0 to 9 whatever the value's length.
		Dim chunks As New List(Of String)(New String(9) {"", "", "", "", "", "", "", "", "", ""})

		If Len(input) > MAX_STRING_LENGTH Then
			Throw New Exception(String.Format("The value is larger than {0} chars!", MAX_STRING_LENGTH))
		End If
		' The split happens after every 450 characters, and Singleline makes line breaks count as
		' characters. For example, 1000 characters give 450, 450 and 100.
		Dim tempChunks As New List(Of String)(System.Text.RegularExpressions.Regex.Split(If(input, String.Empty), "(?<=\G.{" & CStr(SETTING_FIELD_LENGTH) & "})", System.Text.RegularExpressions.RegexOptions.Singleline))
		For i As Integer = 0 To tempChunks.Count - 1
			' Empty pieces, such as a trailing one, and pieces made only of whitespace leave their
			' slot empty, so that row is deleted or not written.
			If tempChunks(i).Trim <> String.Empty Then
				chunks(i) = tempChunks(i)
			End If
		Next

		Return chunks

	End Function

	''' <summary>
	''' Gets the key incremented names.
	''' </summary>
	''' <returns>List(Of String).</returns>
	Private Function GetKeyIncrementedNames() As List(Of String)
		' These ten keys must line up with the ten chunks in the same order: Name, Name1 … Name9.
		Dim retour As New List(Of String)
		retour.Add(Name)
		For i As Integer = 1 To 9
			retour.Add(Name & i)
		Next
		Return retour
	End Function

#End Region

End Class
End Namespace
