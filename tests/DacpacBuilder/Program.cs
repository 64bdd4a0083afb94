// Test helper: builds a one-table dacpac with DacFx (whose model builder does not run under Mono). Usage: DacpacBuilder <path> <version>
using Microsoft.SqlServer.Dac;
using Microsoft.SqlServer.Dac.Model;

using var model = new TSqlModel(SqlServerVersion.Sql150, new TSqlModelOptions());
model.AddObjects("CREATE TABLE [dbo].[Sample] ([ID] INT NOT NULL PRIMARY KEY)");
DacPackageExtensions.BuildPackage(args[0], model, new PackageMetadata { Name = "Clinic", Version = args[1] });
