' Checks whether a SQL Server database needs upgrading from a data-tier application package on
' disk, and deploys that package. GetDacpacIfNeedToUpdate compares the package version with the
' version registered for the database in msdb and returns the loaded package only when an upgrade
' is due. Callers pass a non-Nothing result to UpdateDataBase. Both methods use the database name
' and connection string fixed at construction.
#Region "Imports"

Imports Microsoft.SqlServer.Dac

#End Region

Namespace Sql
    Public Class DacpacChecker

#Region "Members"

        Private ReadOnly DataBaseName As String
        Private ReadOnly ConnectionString As String
        Private ReadOnly DacpacPath As String

#End Region

#Region "Constructors"

        Sub New(ByVal DataBaseName As String, ByVal DacpacPath As String, Optional ByVal ConnectionString As String = "")
            Me.DataBaseName = DataBaseName
            Me.DacpacPath = DacpacPath
            If ConnectionString = "" Then
                ' The default targets the local default instance with Windows authentication and
                ' names no database, since the target name is passed separately.
                Me.ConnectionString = "Server=.;Integrated Security=True;MultipleActiveResultSets=true"
            Else
                Me.ConnectionString = ConnectionString
            End If
        End Sub


#End Region

#Region "Functions to manage upgrade"

        Public Function GetDacpacIfNeedToUpdate() As DacPackage
            If System.IO.File.Exists(DacpacPath) Then
                Dim NewVersion = DacPackage.Load(DacpacPath) ''Create dacpacs with Sql Server Data tools
                Dim currentVersion = NewVersion.Version

                ' Single quotes in the name are doubled so it stays one string literal.
                Dim OldVersionString = Sql.GetObject("
SELECT  type_version 
FROM 
msdb.dbo.sysdac_instances 
where 
database_name = '" & Replace(DataBaseName, "'", "''") & "'", Nothing, ConnectionString)

                ' An empty or Nothing result counts as no registered version, so the package is
                ' returned for a first deployment.
                If OldVersionString IsNot Nothing AndAlso OldVersionString <> "" Then
                    Dim OldVersion As System.Version = Nothing
                    System.Version.TryParse(OldVersionString, OldVersion)

                    ' Text that doesn't parse leaves OldVersion Nothing, so no upgrade is offered.
                    If Not OldVersion Is Nothing Then
                        If OldVersion < currentVersion Then ''retorn si la versió actual del DACPAC es mes gran que la versio de la base de dades
                            Return NewVersion
                        End If
                    End If
                Else
                    Return NewVersion
                End If
                ' The package is disposed only when it isn't returned; a returned package stays
                ' open for the caller.
                NewVersion.Dispose()
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' Update the database with the dacpac necesary
        ''' </summary>
        ''' <param name="Dacpac">The Dacpac with the upgrade information</param>
        ''' <remarks>The dacpac is created in Sql Server Data Tools</remarks>
        Public Sub UpdateDataBase(ByVal Dacpac As DacPackage)
            Dim options As New DacDeployOptions()

            ' Registering records the new version in msdb, where the next version check reads it.
            options.RegisterDataTierApplication = True
            options.BackupDatabaseBeforeChanges = True
            options.BlockOnPossibleDataLoss = False
            options.DropPermissionsNotInSource = False
            options.DropRoleMembersNotInSource = False
            options.BlockWhenDriftDetected = False
            options.IgnoreRoleMembership = True
            options.IgnorePermissions = True
            options.IgnoreUserSettingsObjects = True

            Dim Service As New DacServices(ConnectionString)
            Service.Deploy(Dacpac, DataBaseName, True, options, Nothing)
        End Sub

#End Region

    End Class
End Namespace
