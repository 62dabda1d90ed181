using System;
using System.Data;
using Aspose.ASPXpand;
using Xunit;

namespace Aspose.ASPXpand.Tests
{
	public class DataUtilTests
	{
		private static DataTable Table(string name, string[] columns, params object[][] rows)
		{
			DataTable table = new DataTable(name);
			foreach (string column in columns)
				table.Columns.Add(column, typeof(string));
			foreach (object[] row in rows)
				table.Rows.Add(row);
			return table;
		}

		private static DataTable People()
		{
			return Table("People", new[] { "Id", "Name", "City" },
				new object[] { "1", "Ann", "Rome" }, new object[] { "2", "Bob", "Oslo" });
		}

		[Fact]
		public void SelectColumnsKeepsOrDropsTheNamedColumns()
		{
			DataTable people = People();

			DataTable kept = DataUtil.SelectColumns(people, new[] { "Id", "City" });
			Assert.Equal(new[] { "Id", "City" }, Names(kept));
			Assert.Equal("Oslo", kept.Rows[1]["City"]);

			DataTable dropped = DataUtil.SelectColumns(people, new[] { people.Columns["Name"] }, false);
			Assert.Equal(new[] { "Id", "City" }, Names(dropped));
			Assert.Equal(3, people.Columns.Count);
		}

		[Fact]
		public void SelectColumnsReportsAMissingColumn()
		{
			DataTable people = People();
			DataColumn other = new DataColumn("Zip");

			DataUtilException error = Assert.Throws<DataUtilException>(
				() => DataUtil.SelectColumns(people, new[] { people.Columns["Id"], other }, false));
			Assert.Contains("'Zip'", error.Message);
		}

		[Fact]
		public void DistinctDropsRepeatedRowsOnly()
		{
			DataTable table = Table("T", new[] { "A", "B" },
				new object[] { "1", "23" }, new object[] { "12", "3" }, new object[] { "1", "23" });

			DataTable distinct = DataUtil.Distinct(table);

			Assert.Equal(2, distinct.Rows.Count);
			Assert.Equal("12", distinct.Rows[1]["A"]);
		}

		[Fact]
		public void UnionAllKeepsEveryRowOfBoth()
		{
			DataTable union = DataUtil.UnionAll(People(), People());

			Assert.Equal(4, union.Rows.Count);
			Assert.Equal("Bob", union.Rows[3]["Name"]);
		}

		[Fact]
		public void CrossJoinPairsEveryRowAndRenamesAClash()
		{
			DataTable colours = Table("C", new[] { "Name" }, new object[] { "Red" }, new object[] { "Blue" });

			DataTable cross = DataUtil.CrossJoin(People(), colours);

			Assert.Equal(new[] { "Id", "Name", "City", "Name_Second" }, Names(cross));
			Assert.Equal(4, cross.Rows.Count);
			Assert.Equal("Blue", cross.Rows[3]["Name_Second"]);
		}

		[Fact]
		public void LeftJoinMatchesAndKeepsUnmatchedRows()
		{
			DataTable orders = Table("O", new[] { "Id", "Item" },
				new object[] { "1", "Pen" }, new object[] { "1", "Ink" });

			DataTable joined = DataUtil.LeftJoin(People(), orders, "Id");

			Assert.Equal(3, joined.Rows.Count);
			Assert.Equal("Ink", joined.Rows[1]["Item"]);
			Assert.Equal("Bob", joined.Rows[2]["Name"]);
			Assert.Equal(DBNull.Value, joined.Rows[2]["Item"]);
			Assert.Throws<ArgumentException>(() => DataUtil.LeftJoin(People(), orders));
		}

		[Fact]
		public void DataViewToDataSetCopiesTheFilteredRows()
		{
			DataView view = new DataView(People(), "City = 'Oslo'", "", DataViewRowState.CurrentRows);

			DataSet set = DataUtil.DataViewToDataSet(view);

			Assert.Equal(1, set.Tables[0].Rows.Count);
			Assert.Equal("Bob", set.Tables[0].Rows[0]["Name"]);
		}

		[Fact]
		public void GetDigitAndRemoveHtmlTags()
		{
			Assert.Equal("12", DataUtil.GetDigit("a1b2"));
			Assert.Equal("ac<>", DataUtil.RemoveHtmlTags("a<b>c<>"));
		}

		private static string[] Names(DataTable table)
		{
			string[] names = new string[table.Columns.Count];
			for (int i = 0; i < names.Length; i++)
				names[i] = table.Columns[i].ColumnName;
			return names;
		}
	}
}
