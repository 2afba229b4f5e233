/*
 * Exercises XPO against Jet database files through the session's connection string. Two persisted
 * classes are used: Keyword, a self-referencing tree keyed by its name, and DPEvent, keyed by a
 * generated integer. One test creates, reopens, compacts, backs up and restores a catalog file,
 * checking the row counts after each step. The other wraps a keyword collection in
 * XpoXtraDataAdapter and checks its detail relation, text row filter and sort. Each test instance
 * works in its own temporary directory, removed in Dispose.
 */
using System;
using System.Collections;
using System.IO;
using DevExpress.Data;
using DevExpress.Xpo;
using DevExpress.Xpo.XtraData;
using Xunit;

namespace DevExpress.Xpo.XtraData.Tests {
	// Written like 004's imageDB classes, with a parent reference and its collection of children.
	[MapTo("Keywords")]
	public class Keyword : XPBaseObject {
		public Keyword(Session session) : base(session) {}
		public Keyword(Session session, string name, Keyword parent) : base(session) { KeywordName = name; Parent = parent; }
		/// <summary>
		/// The name is the key, up to 128 characters, so a keyword is found with
		/// GetObjectByKey(typeof(Keyword), "animals").
		/// </summary>
		[Key, Size(128)] public string KeywordName;
		[Association("KeywordChildren")] public Keyword Parent;
		/// <summary>
		/// Shares the association name with Parent, so Children holds the keywords whose Parent is
		/// this one.
		/// </summary>
		[Association("KeywordChildren", typeof(Keyword))] public XPCollection Children { get { return GetCollection("Children"); } }
	}

	// An Int32 key the database generates, as 004's images and events have.
	[MapTo("Image_Events")]
	public class DPEvent : XPBaseObject {
		public DPEvent(Session session) : base(session) {}
		/// <summary>
		/// The database assigns this value on save. The test expects two consecutive saves to get
		/// consecutive numbers.
		/// </summary>
		[Key(AutoGenerate = true)] public int OID;
		[Size(32)] public string EventName;
	}

	public class CatalogTests : IDisposable {
		string dir = Path.Combine(Path.GetTempPath(), "catalog-" + Guid.NewGuid().ToString("N"));
		public CatalogTests() { Directory.CreateDirectory(dir); }
		public void Dispose() { Directory.Delete(dir, true); }

		// As clDB.dbOpen: a new Session on the Jet connection string, connected.
		Session Open(string file) {
			Session s = new Session();
			// Share Deny None lets the file be opened alongside other connections.
			s.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" + file + ";Mode=Share Deny None;";
			s.Connect();
			return s;
		}
		static int Count(Session s) { return new XPCollection(s, typeof(Keyword), null).Count; }
		/// <summary>
		/// Makes five keywords: the root animals with the children birds, bird of prey and cats,
		/// and a second root, birdsong. animals is saved before the children that refer to it.
		/// </summary>
		void Fill(Session s) {
			Keyword animals = new Keyword(s, "animals", null);
			animals.Save();
			new Keyword(s, "birds", animals).Save();
			new Keyword(s, "bird of prey", animals).Save();
			new Keyword(s, "cats", animals).Save();
			new Keyword(s, "birdsong", null).Save();
		}
		static int Events(Session s) { return new XPCollection(s, typeof(DPEvent), null).Count; }

		[Fact]
		public void CatalogIsCreatedReopenedCompactedBackedUpAndRestored() {
			string file = Path.Combine(dir, "RalroMex_Catalog.mdb");
			Session s = Open(file);
			Fill(s);
			DPEvent e1 = new DPEvent(s), e2 = new DPEvent(s);
			e1.Save();
			e2.Save();
			Assert.Equal(e1.OID + 1, e2.OID);
			s.Disconnect();
			// The first Connect made the file.
			Assert.True(File.Exists(file));

			s = Open(file);
			Assert.Equal(5, Count(s));
			Assert.Equal(3, ((Keyword)s.GetObjectByKey(typeof(Keyword), "animals")).Children.Count);
			Assert.NotNull(s.GetObjectByKey(typeof(DPEvent), e2.OID));
			s.Disconnect();

			// Compact & Repair, Backup and Restore as clDB does them: JRO into a new file, then file copies.
			string output = Path.Combine(dir, "output.mdb"), backup = Path.Combine(dir, "backup.mdb");
			// Compacts into a new file. The original is copied to the backup, then replaced by the
			// compacted copy.
			new JRO.JetEngine().CompactDatabase("User ID=Admin;Data Source=" + file, "Data Source=" + output);
			File.Copy(file, backup);
			File.Delete(file);
			File.Move(output, file);
			s = Open(file);
			Assert.Equal(5, Count(s));
			Assert.Equal(2, Events(s));
			// A keyword added after compaction gives 6. Copying the backup over the file brings
			// the count back to 5.
			new Keyword(s, "dogs", null).Save();
			Assert.Equal(6, Count(s));
			s.Disconnect();
			File.Copy(backup, file, true);
			s = Open(file);
			Assert.Equal(5, Count(s));
			s.Disconnect();
		}

		[Fact]
		public void AdapterGivesDetailListsAndFiltersAndSortsByText() {
			Session s = Open(Path.Combine(dir, "catalog.mdb"));
			Fill(s);
			XpoXtraDataAdapter adapter = new XpoXtraDataAdapter(new XPCollection(s, typeof(Keyword), null));

			IRelationList relations = adapter;
			// Keyword's one collection, Children, is the one relation offered.
			Assert.Equal(1, relations.RelationCount);
			Assert.Equal("Children", relations.GetRelationName(0, 0));
			int animals = ((IList)adapter).IndexOf(s.GetObjectByKey(typeof(Keyword), "animals"));
			// The detail list is asked for by row index, so animals' position in the adapter is
			// looked up first.
			IList children = relations.GetDetailList(animals, 0);
			Assert.Equal(3, children.Count);

			((IXtraRowFilter)adapter).RowFilter = "[KeywordName] LIKE 'bird%' AND NOT [Parent] IS NULL";
			((IXtraSortable)adapter).Sort = "KeywordName DESC";
			// LIKE 'bird%' matches birds, bird of prey and birdsong, and the parent test drops the
			// root birdsong. Descending order puts "birds" before "bird of prey", since 's' sorts
			// after a space.
			ArrayList names = new ArrayList();
			foreach(Keyword k in (IList)adapter) names.Add(k.KeywordName);
			Assert.Equal(new object[] { "birds", "bird of prey" }, names.ToArray());

			// NOT covers its whole group, also when the group starts with a bracketed part; a null
			// test through a reference keeps the rows whose reference is itself null.
			((IXtraRowFilter)adapter).RowFilter = "NOT (([KeywordName] LIKE 'bird%') OR [KeywordName] = 'cats')";
			// The group matches birds, bird of prey, birdsong and cats, so NOT leaves only
			// animals.
			Assert.Equal("animals", ((Keyword)Assert.Single((IList)adapter)).KeywordName);
			((IXtraRowFilter)adapter).RowFilter = "[Parent.Parent] IS NULL";
			// The roots have a null Parent, and every child's Parent is animals, whose Parent is
			// null, so all five keywords pass.
			Assert.Equal(5, ((IList)adapter).Count);
			s.Disconnect();
		}
	}
}
