/*
 * Runs XPO sessions against temporary SQLite files, checking both the generated SQL and the round
 * trip of images, keywords, categories and IPTC data. The constructor hooks
 * Session.ProviderCreation, so each Connect gets a SqliteProvider on the file that the connection
 * string names. Dispose removes that hook and the directory. Count reads a file through its own
 * SQLite connection, apart from any session, to check what was actually stored.
 */
using System;
using System.Collections;
using System.IO;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.DB.Helpers;
using DevExpress.Xpo.Generators;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;
using Mono.Data.Sqlite;
using Xunit;

namespace DevExpress.Xpo.Tests {
	public class XpoTests : IDisposable {
		/// <summary>
		/// Each test instance has its own GUID-named directory, so the tests never share database
		/// files.
		/// </summary>
		string dir = Path.Combine(Path.GetTempPath(), "xpo-" + Guid.NewGuid().ToString("N"));
		public XpoTests() {
			Directory.CreateDirectory(dir);
			Session.ProviderCreation += OnProviderCreation;
		}
		public void Dispose() {
			Session.ProviderCreation -= OnProviderCreation;
			Directory.Delete(dir, true);
		}
		// The sessions get the SQLite provider through the hook Connect raises.
		static void OnProviderCreation(object sender, ProviderCreationEventArgs e) {
			// The connection string comes through as e.Connection and is used as the file path.
			e.Provider = new SqliteProvider(e.Dictionary, (string)e.Connection);
		}
		Session Open(string file) {
			Session s = new Session();
			// A bare file path is given here, not a full connection string, because
			// OnProviderCreation prefixes it with Data Source.
			s.ConnectionString = Path.Combine(dir, file);
			s.Connect();
			return s;
		}
		static long Count(string file, string sql) {
			using(SqliteConnection c = new SqliteConnection("Data Source=" + file)) {
				c.Open();
				using(SqliteCommand command = new SqliteCommand(sql, c))
					return (long)command.ExecuteScalar();
			}
		}

		[Fact]
		public void ClassInfoGivesSqlThatRunsOnSqlite() {
			Session s = Open("sql.db");
			XPClassInfo ci = s.Dictionary.GetClassInfo(typeof(Image));
			Assert.Equal("Images", ci.TableName);
			Assert.Equal("OID", ci.KeyProperty.Name);
			Assert.Equal(255, ci.GetMember("FullPath").MappingFieldSize);
			Assert.False(ci.GetMember("Selected").IsPersistent);
			Assert.True(ci.GetMember("IPTC").IsDelayed);
			Assert.True(ci.GetMember("Keywords").IsManyToMany);
			Assert.Equal("ImageKeywords", ci.GetMember("Keywords").IntermediateClass.TableName);

			// A separate provider on the same file. EnsureTypes brings the schema up for ci, so
			// the inserts below have a table.
			SqliteProvider provider = new SqliteProvider(s.Dictionary, Path.Combine(dir, "sql.db"));
			provider.EnsureTypes(new object[] { ci }, null);
			// Only FullPath and Priority are written, which is why the insert names just those two
			// columns and leaves OID to autoincrement.
			MemberInfoCollection written = new MemberInfoCollection(new XPMemberInfo[] { ci.GetMember("FullPath"), ci.GetMember("Priority") });
			foreach(string path in new string[] { "x1.jpg", "y.jpg", "x2.jpg" }) {
				// y.jpg gets priority 1 and the other two get 2.
				QueryCollection insert = InsertSqlGenerator.GenerateInsert(provider, new Image(s, path, path == "y.jpg" ? 1 : 2), written);
				Assert.Equal("insert into [Images]([FullPath],[Priority])values(?,?)", insert[0].Sql);
				provider.ExecSql(insert[0]);
			}

			// "x%" matches x1.jpg and x2.jpg but not y.jpg. Sorting FullPath descending puts
			// x2.jpg first, which gives the two rows checked below.
			CriteriaOperator like = new BinaryOperator("FullPath", "x%", BinaryOperatorType.Like);
			SortingCollection sorting = new SortingCollection(null);
			sorting.Add(new SortProperty("FullPath", SortingDirection.Descending));
			MemberPathCollection paths = new MemberPathCollection(ci, "FullPath;Priority");
			Query select = SelectSqlGenerator.GenerateSelect(provider, ci, like, paths, sorting, null);
			Assert.Equal("select  N0.[FullPath],N0.[Priority] from [Images] N0\nwhere N0.[FullPath] like ?\norder by N0.[FullPath] desc", select.Sql);
			ArrayList rows = provider.GetData(ci, like, paths, sorting, null);
			Assert.Equal(new object[] { "x2.jpg", 2 }, (object[])rows[0]);
			Assert.Equal(new object[] { "x1.jpg", 2 }, (object[])rows[1]);
			Assert.Equal(2, rows.Count);
		}

		[Fact]
		public void CatalogObjectsAreSavedFoundDeletedAndPurged() {
			string file = Path.Combine(dir, "catalog.db");
			Session s = Open("catalog.db");
			// Saving a writes both keywords and its category. b then shares sky, so ImageKeywords
			// starts with three rows.
			Keyword sky = new Keyword(s, "sky"), sea = new Keyword(s, "sea");
			Image a = new Image(s, @"c:\p\a.jpg", 3);
			a.Keywords.Add(sky);
			a.Keywords.Add(sea);
			a.Categories.Add(new Category(s, @"Trips\Rome"));
			a.IPTC = new IPTCData(s);
			a.IPTC.Caption = "harbour";
			a.Save();
			Image b = new Image(s, @"c:\p\b.jpg", 1);
			b.Keywords.Add(sky);
			b.Save();
			// Disconnecting and reopening makes the reads below come from the file.
			s.Disconnect();

			s = Open("catalog.db");
			a = (Image)s.FindObject(typeof(Image), new BinaryOperator("FullPath", @"c:\p\a.jpg"));
			Assert.Equal(2, a.Keywords.Count);
			Assert.Equal(@"Trips\Rome", ((Category)a.Categories[0]).FullPath);
			Assert.Equal("harbour", a.IPTC.Caption);
			// Loading by key returns the very instance already loaded through the collection.
			Assert.Same(a.Keywords[0], s.GetObjectByKey(typeof(Keyword), ((Keyword)a.Keywords[0]).KeywordName));

			// Both images match the path and have sky. Ascending Priority puts b (1) before a (3).
			XPCollection withSky = new XPCollection(s, typeof(Image), new GroupOperator(
				new BinaryOperator("FullPath", @"c:\p\%", BinaryOperatorType.Like),
				new ContainsOperator("Keywords", new BinaryOperator("KeywordName", "sky"))), new SortProperty("Priority", SortingDirection.Ascending));
			Assert.Equal(2, withSky.Count);
			b = (Image)withSky[0];
			Assert.Equal(@"c:\p\b.jpg", b.FullPath);
			Assert.Same(a, withSky[1]);

			foreach(Keyword k in a.Keywords)
				if(k.KeywordName == "sea") a.Keywords.Remove(k);
			// The IPTC object is detached and saved before it is deleted. The first FindObject
			// then misses it, while passing true finds it still marked as deleted.
			IPTCData iptc = a.IPTC;
			a.IPTC = null;
			a.Save();
			iptc.Delete();
			Assert.Null(s.FindObject(typeof(IPTCData), null));
			Assert.Same(iptc, s.FindObject(typeof(IPTCData), null, true));
			// Dropping b's sky link leaves a's sky link as the only ImageKeywords row.
			b.Keywords.Remove(b.Keywords[0]);
			b.Save();
			b.Delete();
			b.Save(); // as clDB.DeleteFolder does: a deleted object is not saved again
			// After the purge, even the lookup that includes deleted objects finds nothing.
			s.PurgeDeletedObjects();
			Assert.Null(s.FindObject(typeof(IPTCData), null, true));
			s.Disconnect();

			// Only a remains. Keywords are never deleted, so both are still there, and the purge
			// left no deletion records.
			Assert.Equal(1, Count(file, "select count(*) from Images"));
			Assert.Equal(1, Count(file, "select count(*) from ImageKeywords"));
			Assert.Equal(2, Count(file, "select count(*) from Keywords"));
			Assert.Equal(0, Count(file, "select count(*) from Image_IPTC_Data"));
			Assert.Equal(0, Count(file, "select count(*) from XPDeletedObject"));
		}
	}
}
