' Fetches the upgrade definition, then applies it to the database at g_strConnectionString,
' logging each step.
Imports Valtatia.Logging

Public Class clsDBUpgrade
	'Make sure database is up to date.
	Public Shared Sub CheckDatabaseVersion()
		Try
			Dim upgradeDb As UpgradeDatabase

			Log.LogInfo("GetUpgradeDatabase")
			upgradeDb = GetUpgradeDatabase()

			Log.LogInfo("DoUpgradeDatabase")
			DoUpgradeDatabase(g_strConnectionString, upgradeDb)
		Catch ex As Exception
			' Any failure is rethrown as one exception whose text carries the original type and
			' message.
			Throw New Exception("Failed to check/upgrade database. " & vbNewLine & vbNewLine &
								 "Exception: " & ex.GetType.ToString & vbNewLine &
								 "Message: " & ex.Message)
		End Try
	End Sub

End Class
