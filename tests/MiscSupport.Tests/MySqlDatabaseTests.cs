/*
 * Integration tests that run MySqlDatabase against a live MySQL-compatible server. Each test
 * builds its own tables, procedures or functions through NewDb, calls one MySqlDatabase method,
 * and then checks the outcome by querying back with ExecuteScalar, ExecuteReader or FillDatatable.
 * Every object a test creates is dropped first, so the tests can rerun on the same database. Each
 * test uses its own object names, so tests never share rows.
 */
using System;
using System.Data;
using System.IO;
using MiscSupport;
using MySql.Data.MySqlClient;
using Xunit;

namespace MiscSupport.Tests
{
    // Runs against the MariaDB that tests/services.sh starts on 127.0.0.1:33306.
    public class MySqlDatabaseTests
    {
        /// <summary>
        /// When the environment variable is set, it replaces the whole default connection string,
        /// so the tests can point at another server.
        /// </summary>
        static readonly string ConnStr = Environment.GetEnvironmentVariable("MISCSUPPORT_MYSQL") ??
            "Server=127.0.0.1;Port=33306;Database=lanvito_test;Uid=lanvito_test;Pwd=lanvito-db;SslMode=None;AllowPublicKeyRetrieval=true";

        /// <summary>
        /// Runs each setup statement in order, as plain text, on a fresh MySqlDatabase before
        /// returning it; a failing statement throws and ends the test there.
        /// </summary>
        static MySqlDatabase NewDb(params string[] setup)
        {
            var db = new MySqlDatabase();
            db.ConnectionString = ConnStr;
            foreach (var sql in setup)
                db.ExecuteNonQuery(sql, CommandType.Text);
            return db;
        }

        /// <summary>
        /// Shorthand for building a named parameter.
        /// </summary>
        static MySqlParameter P(string name, object value) { return new MySqlParameter(name, value); }

        [Fact]
        public void ExecuteNonQuery_TextWithParameters_InsertsRow()
        {
            var db = NewDb("DROP TABLE IF EXISTS t_nq", "CREATE TABLE t_nq (id INT PRIMARY KEY, name VARCHAR(20))");
            int n = db.ExecuteNonQuery("INSERT INTO t_nq VALUES (@id, @name)", CommandType.Text,
                                       new[] { P("@id", 1), P("@name", "meter A") });
            Assert.Equal(1, n);
            Assert.Equal("meter A", db.ExecuteScalar("SELECT name FROM t_nq WHERE id = 1", CommandType.Text));
        }

        [Fact]
        public void ExecuteNonQuery_FailingStatement_RollsBackItsTransaction()
        {
            // InnoDB is required because a non-transactional engine would keep the first row
            // whatever ExecuteNonQuery does.
            var db = NewDb("DROP TABLE IF EXISTS t_rb", "CREATE TABLE t_rb (id INT PRIMARY KEY) ENGINE=InnoDB");
            // Both inserts go in one command and the second breaks the primary key. A count of
            // zero afterwards is only possible if the first insert was undone along with it.
            Assert.ThrowsAny<MySqlException>(() =>
                db.ExecuteNonQuery("INSERT INTO t_rb VALUES (1); INSERT INTO t_rb VALUES (1)", CommandType.Text));
            Assert.Equal(0L, Convert.ToInt64(db.ExecuteScalar("SELECT COUNT(*) FROM t_rb", CommandType.Text)));
        }

        [Fact]
        public void ExecuteNonQuery_StoredProcedure_ReturnsOutParameter()
        {
            var db = NewDb("DROP TABLE IF EXISTS t_sp", "CREATE TABLE t_sp (v INT)",
                           "DROP PROCEDURE IF EXISTS p_ins",
                           "CREATE PROCEDURE p_ins(IN a INT, OUT r INT) BEGIN INSERT INTO t_sp VALUES (a); SET r = a * 10; END");
            int rv = -1;
            // The value 7 feeds IN a, and the procedure's OUT r, 7 * 10 = 70, comes back through
            // rv.
            db.ExecuteNonQuery("p_ins", ref rv, 7);
            Assert.Equal(70, rv);
            Assert.Equal(7, Convert.ToInt32(db.ExecuteScalar("SELECT v FROM t_sp", CommandType.Text)));
        }

        [Fact]
        public void StoredProcedure_WrongNumberOfValues_Throws()
        {
            var db = NewDb("DROP PROCEDURE IF EXISTS p_in2", "CREATE PROCEDURE p_in2(IN a INT, IN b INT) BEGIN SELECT a + b; END");
            int rv = 0;
            // p_in2 takes two inputs but only one value is given; the mismatch must surface as
            // ApplicationException, not as a MySqlException.
            Assert.Throws<ApplicationException>(() => db.ExecuteNonQuery("p_in2", ref rv, 2));
        }

        [Fact]
        public void ExecuteScalar_TextWithParameters_ReturnsValue()
        {
            var db = NewDb();
            // 6 * 7 = 42; Convert.ToInt64 keeps the check independent of which integer type the
            // provider returns.
            Assert.Equal(42L, Convert.ToInt64(db.ExecuteScalar("SELECT @a * @b", CommandType.Text, new[] { P("@a", 6), P("@b", 7) })));
        }

        [Fact]
        public void ExecuteScalar_StoredFunction_GivesReturnValue()
        {
            var db = NewDb("DROP FUNCTION IF EXISTS f_add", "CREATE FUNCTION f_add(a INT, b INT) RETURNS INT DETERMINISTIC RETURN a + b");
            int rv = 0;
            // For a stored function, the return value (2 + 3 = 5) lands in rv.
            db.ExecuteScalar("f_add", ref rv, 2, 3);
            Assert.Equal(5, rv);
        }

        [Fact]
        public void ExecuteReader_TextWithParameters_ReadsRows()
        {
            var db = NewDb("DROP TABLE IF EXISTS t_rd", "CREATE TABLE t_rd (id INT, name VARCHAR(20))",
                           "INSERT INTO t_rd VALUES (1,'a'),(2,'b'),(3,'c')");
            // With @min = 2, only ids 2 and 3 pass, and they read back in order as b then c.
            using (var rd = db.ExecuteReader("SELECT name FROM t_rd WHERE id >= @min ORDER BY id", CommandType.Text, new[] { P("@min", 2) }))
            {
                Assert.True(rd.Read()); Assert.Equal("b", rd.GetString(0));
                Assert.True(rd.Read()); Assert.Equal("c", rd.GetString(0));
                Assert.False(rd.Read());
            }
        }

        [Fact]
        public void ExecuteReader_StoredProcedure_ReadsRowsAndOutParameter()
        {
            var db = NewDb("DROP TABLE IF EXISTS t_rp", "CREATE TABLE t_rp (id INT)", "INSERT INTO t_rp VALUES (1),(2),(3)",
                           "DROP PROCEDURE IF EXISTS p_rows",
                           "CREATE PROCEDURE p_rows(IN lim INT, OUT cnt INT) BEGIN SELECT id FROM t_rp WHERE id <= lim ORDER BY id; SELECT COUNT(*) INTO cnt FROM t_rp; END");
            int rv = 0;
            // lim = 2 yields rows 1 and 2, while cnt counts all three rows. The test expects rv to
            // be filled as soon as the call returns, before any row is read.
            var rd = db.ExecuteReader("p_rows", ref rv, 2);
            Assert.Equal(3, rv);
            Assert.True(rd.Read()); Assert.Equal(1, Convert.ToInt32(rd[0]));
            Assert.True(rd.Read()); Assert.Equal(2, Convert.ToInt32(rd[0]));
            Assert.False(rd.Read());
            // The reader is not in a using block, so it is closed here by hand.
            rd.Close();
        }

        [Fact]
        public void FillDatatable_ReturnsRows()
        {
            var db = NewDb("DROP TABLE IF EXISTS t_ft", "CREATE TABLE t_ft (id INT, amt DECIMAL(8,2))",
                           "INSERT INTO t_ft VALUES (1, 10.50), (2, 3.25)");
            // Of 10.50 and 3.25, only 10.50 exceeds 5; the DECIMAL column comes back as decimal,
            // hence the 10.50m literal.
            DataTable t = db.FillDatatable("SELECT id, amt FROM t_ft WHERE amt > @x ORDER BY id", CommandType.Text, new[] { P("@x", 5) });
            Assert.Equal(1, t.Rows.Count);
            Assert.Equal(10.50m, t.Rows[0]["amt"]);
        }

        [Fact]
        public void FillDataset_ReturnsEachResultSet()
        {
            var db = NewDb("DROP TABLE IF EXISTS t_fd", "CREATE TABLE t_fd (id INT)", "INSERT INTO t_fd VALUES (1),(2)");
            // Two statements in one batch give two result tables, the second holding the parameter
            // echoed back as column a.
            DataSet ds = db.FillDataset("SELECT id FROM t_fd; SELECT @a AS a", CommandType.Text, new[] { P("@a", "x") });
            Assert.Equal(2, ds.Tables.Count);
            Assert.Equal(2, ds.Tables[0].Rows.Count);
            Assert.Equal("x", ds.Tables[1].Rows[0]["a"]);
        }

        [Fact]
        public void ExecuteDataset_AppliesInsertUpdateDelete()
        {
            var db = NewDb("DROP TABLE IF EXISTS t_ed", "CREATE TABLE t_ed (id INT PRIMARY KEY, name VARCHAR(20))",
                           "INSERT INTO t_ed VALUES (1,'one'),(2,'two')");
            DataSet ds = db.FillDataset("SELECT id, name FROM t_ed ORDER BY id", CommandType.Text);
            DataTable t = ds.Tables[0];
            // One edit, one delete and one added row leave three pending changes for the adapter
            // to apply.
            t.Rows[0]["name"] = "uno";
            t.Rows[1].Delete();
            t.Rows.Add(3, "three");

            var ins = new MySqlCommand("INSERT INTO t_ed (id, name) VALUES (@id, @name)");
            // Each parameter is bound to a source column by name, so it is filled from the changed
            // row being applied.
            ins.Parameters.Add("@id", MySqlDbType.Int32, 0, "id");
            ins.Parameters.Add("@name", MySqlDbType.VarChar, 20, "name");
            var upd = new MySqlCommand("UPDATE t_ed SET name = @name WHERE id = @id");
            upd.Parameters.Add("@id", MySqlDbType.Int32, 0, "id");
            upd.Parameters.Add("@name", MySqlDbType.VarChar, 20, "name");
            var del = new MySqlCommand("DELETE FROM t_ed WHERE id = @id");
            del.Parameters.Add("@id", MySqlDbType.Int32, 0, "id");

            // Three rows are affected: the update of id 1, the delete of id 2 and the insert of id
            // 3, which leaves ids 1 and 3.
            Assert.Equal(3, db.ExecuteDataset(ins, upd, del, ds, t.TableName));
            DataTable after = db.FillDatatable("SELECT id, name FROM t_ed ORDER BY id");
            Assert.Equal(2, after.Rows.Count);
            Assert.Equal("uno", after.Rows[0]["name"]);
            Assert.Equal("three", after.Rows[1]["name"]);
        }

        [Fact]
        public void ExecuteScript_RunsEachBatchBetweenGoLines()
        {
            var db = NewDb("DROP TABLE IF EXISTS t_sc");
            // A GUID in the file name keeps concurrent runs from sharing one script file.
            string fn = Path.Combine(Path.GetTempPath(), "miscsupport_script_" + Guid.NewGuid().ToString("N") + ".sql");
            // Batches split on GO lines, including the lower-case, space-padded one. With @v = 4
            // the second batch inserts 4 and 5, and the third turns them into 40 and 50.
            File.WriteAllText(fn, "CREATE TABLE t_sc (id INT)\nGO\nINSERT INTO t_sc VALUES (@v);\nINSERT INTO t_sc VALUES (@v + 1)\n  go  \nUPDATE t_sc SET id = id * 10\nGO\n");
            try
            {
                db.ExecuteScript(fn, new[] { P("@v", 4) });
            }
            finally
            {
                // Deleting in finally removes the temp file even when the script throws.
                File.Delete(fn);
            }
            // 40 + 50 = 90 holds only if all three batches ran, in order.
            Assert.Equal(90L, Convert.ToInt64(db.ExecuteScalar("SELECT SUM(id) FROM t_sc", CommandType.Text)));
        }
    }
}
