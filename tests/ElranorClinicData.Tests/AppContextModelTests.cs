/*
 * Checks the Entity Framework model of AppContext in two ways. One test writes the model as EDMX
 * and reads table names and a column's precision from its storage part. The other runs LINQ
 * queries against the attached test database. The collection attribute puts these tests in the
 * same xUnit collection as the other ClinicDb tests, so they do not run in parallel with them.
 */
using System.Data.Entity;
using System.Data.Entity.Infrastructure;
using System.Linq;
using System.Text;
using System.Xml;
using System.Xml.Linq;
using Xunit;

namespace Elranor.Clinic.Data.Tests
{
    [Collection("ClinicDb")]
    public class AppContextModelTests
    {
        /// <summary>
        /// The static constructor installs the configuration before any test of this class creates
        /// an AppContext.
        /// </summary>
        static AppContextModelTests() => DbConfiguration.SetConfiguration(new FixedManifestToken());

        private class FixedManifestToken : DbConfiguration
        {
            public FixedManifestToken() => SetManifestTokenResolver(new ManifestToken());
            private class ManifestToken : IManifestTokenResolver
            {
                /// <summary>
                /// A fixed SQL Server 2008 token lets the model be built and written as EDMX
                /// without asking a server for its version.
                /// </summary>
                public string ResolveManifestToken(System.Data.Common.DbConnection connection) => "2008";
            }
        }

        [Fact]
        public void ModelMapsEveryEntityToItsTable()
        {
            var edmx = new StringBuilder();
            using (var context = new AppContext())
            using (var writer = XmlWriter.Create(edmx))
                EdmxWriter.WriteEdmx(context, writer);
            // Only storage-side entity sets carry a Table attribute, so this keeps the storage
            // mapping, keyed by entity set name.
            var store = XDocument.Parse(edmx.ToString()).Descendants().Where(e => e.Name.LocalName == "EntitySet" && e.Attribute("Table") != null)
                .ToDictionary(e => e.Attribute("Name").Value, e => e.Attribute("Table").Value);
            Assert.Equal("Customers", store["CustomerEntity"]);
            Assert.Equal("CustomerNote", store["CustomerNoteEntity"]);
            Assert.Equal("Appointments", store["AppointmentEntity"]);
            Assert.Equal("FileType", store["FileTypeEntity"]);
            var weight = XDocument.Parse(edmx.ToString()).Descendants().First(e => e.Name.LocalName == "EntityType" && e.Attribute("Name").Value == "CustomerEntity")
                .Elements().Single(e => e.Attribute("Name")?.Value == "Weight");
            // Weight must map to a decimal with precision 5 and scale 2.
            Assert.Equal(new[] { "5", "2" }, new[] { weight.Attribute("Precision").Value, weight.Attribute("Scale").Value });
        }

        [Fact]
        public void QueriesThatEndInCaseElseRunOnTheClinicDatabase()
        {
            ClinicDb.Use();
            var id = ClinicDb.Insert("insert into CustomerNote (UserName, Titile, Comment) values (N'nurse', N'Visit', null)");
            using (var context = new AppContext())
            {
                // The ID filters with id and -id check that queries ending in a comparison give
                // true for the inserted row and false for an ID that cannot exist.
                Assert.True(context.CustomerNotes.Any());
                Assert.True(context.CustomerNotes.Any(n => n.ID == id));
                Assert.False(context.CustomerNotes.Any(n => n.ID == -id));
                // In C# the null Comment counts as empty, so "Visit" + ": " + null is "Visit: ".
                // The SQL translation must give the same text, not NULL for the whole expression.
                Assert.Equal("Visit: ", context.CustomerNotes.Where(n => n.ID == id).Select(n => n.Titile + ": " + n.Comment).Single());
            }
        }
    }
}
