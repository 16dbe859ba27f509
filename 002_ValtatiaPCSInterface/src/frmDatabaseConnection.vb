' Declares a memberless class alongside SQL client, data-access and logging imports.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Valtatia.Logging

Public Class frmDatabaseConnection
End Class
