using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Xml;


namespace Aspose.ASPXpand
{
	/// <summary>
	/// 	Provides the utility methods for the <see cref="DataTable">DataTable</see>.
	/// </summary>
	public sealed class DataUtil
	{
		/// <summary>
		/// 	Private constructor.
		/// </summary>
		private DataUtil()
		{ }

		#region SelectColumns

		/// <summary>
		/// 	Select columns from a Datatable to create a new Datatable.
		/// </summary>
		/// <param name="sourceTable">The source Datatable.</param>
		/// <param name="dataColumns">
		/// 	The columns which want.
		/// </param>
		/// <returns>
		/// 	The result Datatable included dataColumns 
		/// 	select from the given Datatable.
		/// </returns>
		/// <exception cref="ArgumentNullException">
		/// 	All argument parameters can't be a null reference.
		/// </exception>
		public static DataTable SelectColumns(DataTable sourceTable
			, DataColumn[] dataColumns)
		{
			if (sourceTable == null)
				throw new ArgumentNullException("sourceTable");

			// include defaults to true. A null dataColumns is rejected by the overload called
			// here.
			return SelectColumns(sourceTable, dataColumns, true);
		}

		/// <summary>
		/// 	Select columns from a Datatable to create a new Datatable.
		/// </summary>
		/// <param name="sourceTable">The source Datatable.</param>
		/// <param name="columnNames">The columns which want</param>
		/// <returns>
		/// 	The result Datatable included columnNames 
		/// 	select from the given Datatable.
		/// </returns>
		/// <exception cref="ArgumentNullException">
		/// 	All argument parameters can't be a null reference.
		/// </exception>
		public static DataTable SelectColumns(DataTable sourceTable
			, string[] columnNames)
		{
			if (sourceTable == null)
				throw new ArgumentNullException("sourceTable");
			if (columnNames == null)
				throw new ArgumentNullException("columnNames");

			DataColumn[] dataColumns = new DataColumn[columnNames.Length];

			for (int len = 0; len < columnNames.Length; len++)
			{
				// Names are resolved through the column collection indexer, which returns null for
				// a name it cannot find; such a name gets a column outside the table, so it is
				// reported as missing.
				dataColumns[len] = sourceTable.Columns[columnNames[len]] ?? new DataColumn(columnNames[len]);
			}

			return SelectColumns(sourceTable, dataColumns, true);
		}

		/// <summary>
		/// 	Select columns from a Datatable to create a new Datatable.
		/// </summary>
		/// <param name="sourceTable">The source Datatable.</param>
		/// <param name="columnNames">The columns which want or dong't want</param>
		/// <param name="include">
		/// 	if true returns a dataTable included columnNames
		/// 	, or returns a dataTable not included columnNames
		/// </param>
		/// <returns>
		/// 	The result Datatable included or excluded columnNames 
		/// 	select from the given Datatable.
		/// </returns>
		/// <exception cref="ArgumentNullException">
		/// 	All argument parameters can't be a null reference.
		/// </exception>
		public static DataTable SelectColumns(DataTable sourceTable
			, string[] columnNames, bool include)
		{
			if (sourceTable == null)
				throw new ArgumentNullException("sourceTable");
			if (columnNames == null)
				throw new ArgumentNullException("columnNames");

			DataColumn[] dataColumns = new DataColumn[columnNames.Length];

			// As above, a name the table lacks gets a column outside the table.
			for (int len = 0; len < columnNames.Length; len++)
			{
				dataColumns[len] = sourceTable.Columns[columnNames[len]] ?? new DataColumn(columnNames[len]);
			}

			return SelectColumns(sourceTable, dataColumns, include);
		}

		/// <summary>
		/// 	Select columns from a Datatable to create a new Datatable.
		/// </summary>
		/// <param name="sourceTable">The source Datatable.</param>
		/// <param name="dataColumns">
		/// 	The DataColumn array which want or dong't want.
		/// </param>
		/// <param name="include">
		/// 	if true returns a dataTable included columnNames
		/// 	, or returns a dataTable not included columnNames
		/// </param>
		/// <returns>
		/// 	The result Datatable included or excluded dataColumns 
		/// 	select from the given Datatable.
		/// </returns>
		/// <exception cref="ArgumentNullException">
		/// 	All argument parameters can't be a null reference.
		/// </exception>
		public static DataTable SelectColumns(DataTable sourceTable
			, DataColumn[] dataColumns, bool include)
		{
			if (sourceTable == null)
				throw new ArgumentNullException("sourceTable");
			if (dataColumns == null)
				throw new ArgumentNullException("dataColumns");

			// The copy carries the rows, so the source table is never modified.
			DataTable dataTable = sourceTable.Copy();

			dataTable.TableName = "SelectColumns";

			// The array holds every column that can be deleted. Any slot left unfilled stays null,
			// and a null entry later triggers the name check. For example, with columns A, B, C
			// and include false, [A, X] gives length 2. Only A is deleted, so slot 1 stays null
			// and X is then reported as missing. With include true, [A, X] deletes B and C, and
			// slot 2 reports X.
			int len = include ? sourceTable.Columns.Count : dataColumns.Length;
			string[] deleteColumns = new string[len];
			int col = 0;

			for (int i = 0; i < dataTable.Columns.Count; i++)
			{
				string columnName = dataTable.Columns[i].ColumnName;
				bool find = false;
				for (int j = 0; j < dataColumns.Length; j++)
				{
					if (columnName == dataColumns[j].ColumnName)
					{
						find = true;
						break;
					}
				}
				// A column is deleted when its membership differs from include. With include true
				// the unlisted columns go; with include false the listed ones go. Matching is by
				// ColumnName only, so columns taken from another table with the same name also
				// count.
				if (find ^ include)
				{
					deleteColumns[col++] = columnName;
				}
			}

			Hashtable hashTable = new Hashtable();

			// Filled entries always come before the null slots, so all removals are finished
			// before any null entry runs the name check.
			foreach (string de in deleteColumns)
			{
				if (de == null)
				{
					foreach (DataColumn da in dataColumns)
					{
						// Columns already removed are no longer in dataTable, so they are skipped
						// here rather than reported as missing.
						if (hashTable.ContainsKey(da.ColumnName))
						{
							continue;
						}
						if (!dataTable.Columns.Contains(da.ColumnName))
							throw new DataUtilException("Can not find the specified cloumn name '"
								+ da.ColumnName + "' in datatable.");
					}
				}
				else
				{
					hashTable.Add(de, de);
					dataTable.Columns.Remove(de);
				}
			}

			return dataTable;
		}

		#endregion SelectColumns

		#region Distinct

		/// <summary>
		/// 	Compares two objects to determine whether they are same or not.
		/// </summary>
		/// <returns>
		/// 	true   if   both   of   the   two   objects   are   same; 
		/// 	otherwise, false.
		/// </returns>
		private static bool ValueEqual(object v1, object v2)
		{
			// Null and DBNull never count as equal, not even to each other. So in LeftJoin a row
			// whose join value is missing never matches.
			if (v1==null  ||  v1 == System.DBNull.Value  || v2==null || v2 == System.DBNull.Value )
				return false ;
			else if (!v1.Equals(v2))
				return false ;
			else 
				return true ;
		}

		/// <summary>
		/// 	Compares two rows which is datarow[] type to determine
		/// 	whether they are same or not.
		/// </summary>
		/// <returns>
		/// 	true   if   both   of   the   two   rows   are   same; 
		/// 	otherwise, false.
		/// </returns>
		private static bool RowEqual(object[] Values, object[] OtherValues)
		{
			if (Values == null )
				return false ;
			else
			{
				for (int i=0;i<Values.Length;i++)
				{
					// Null or DBNull on either side means not equal, even when both sides are
					// null. OtherValues must be at least as long as Values.
					if (Values[i] == null  || Values[i] == System.DBNull.Value
						||OtherValues[i] == null
						|| OtherValues[i] == System.DBNull.Value)
						return false ;
					if ( !Values[i].Equals(OtherValues[i]) )
						return false ;
				}
				return true ;
			}
		}

		/// <summary>
		/// 	Gets a Datatable that doesn't included repeat data.
		/// </summary>
		/// <param name="dataTable">The input Datatable.</param>
		/// <returns>The Datatable that doesn't included repeat data.</returns>
		public static DataTable Distinct(DataTable dataTable)
		{
			if (dataTable == null)
				throw new ArgumentNullException("dataTable");

			int ct = dataTable.Columns.Count;
			// Clone copies the schema without rows.
			DataTable newDataTable = dataTable.Clone();
			object[] values = null;

			Hashtable htTable = new Hashtable();
            newDataTable.BeginLoadData();
			foreach (DataRow dr in dataTable.Rows)
			{
				// string.Concat renders DBNull as an empty string, and different rows can
				// concatenate alike. For example, ("1","23") and ("12","3") both give "123". So
				// the hash only picks a candidate, and RowEqual decides.
				int code = (string.Concat(dr.ItemArray)).GetHashCode();

				if (! htTable.Contains(code))
				{
					values = new object[ct];
					Array.Copy(dr.ItemArray, values, ct);

					// Each hash keeps the list of the different rows that produced it. Later rows
					// with that hash are compared against each of them.
					htTable.Add(code, new ArrayList(new object[] { dr.ItemArray }));
					// The clone keeps the source's primary key. When a key exists, LoadDataRow
					// updates the row with the same key instead of adding one. Passing true leaves
					// rows in the Unchanged state.
					newDataTable.LoadDataRow(values, true);
				}
				else
				{
					ArrayList rows = (ArrayList)htTable[code];
					bool found = false;
					foreach (object[] o in rows)
						found = found || RowEqual(dr.ItemArray, o);

					// RowEqual treats null or DBNull as unequal even to itself, so rows containing
					// such values are never dropped as duplicates.
					if (! found)
					{
						rows.Add(dr.ItemArray);
						values = new object[ct];
						Array.Copy(dr.ItemArray, values, ct);
						newDataTable.LoadDataRow(values, true);
					}
				}
			}
            newDataTable.EndLoadData();
			return newDataTable;
		}

		#endregion Distinct

		#region UnionAll

		/// <summary>
		/// 	Unions the two Datatables.
		/// </summary>
		/// <param name="firstTable">The first Datatable.</param>
		/// <param name="secondTable">The second Datatable.</param>
		/// <returns>The union Datatable.</returns>
		/// <exception cref="ArgumentNullException">
		/// 	All argument parameters can't be a null reference.
		/// </exception>
		public static DataTable UnionAll(DataTable firstTable
			, DataTable secondTable)
		{
			if (firstTable == null)
				throw new ArgumentNullException("firstTable");
			if (secondTable == null)
				throw new ArgumentNullException("secondTable");

			// The new columns carry no keys or constraints, so every loaded row is added.
			DataTable unionTable = new DataTable("UnionAll");
			DataColumn[] dataColumns = new DataColumn[firstTable.Columns.Count];

			for (int i = 0; i < firstTable.Columns.Count; i++)
			{
				dataColumns[i] = 
					new DataColumn(firstTable.Columns[i].ColumnName
					, firstTable.Columns[i].DataType);
			}
			// The schema comes from the first table only, by name and type. Rows from the second
			// table are loaded by position, so their column order and count must fit it.
			unionTable.Columns.AddRange(dataColumns);
			
			// BeginLoadData holds back notifications, index upkeep and constraint checks until
			// EndLoadData, which is where a constraint failure would throw.
			unionTable.BeginLoadData();
			foreach (DataRow dr in firstTable.Rows)
				unionTable.LoadDataRow(dr.ItemArray, true);
			foreach (DataRow dr in secondTable.Rows)
				unionTable.LoadDataRow(dr.ItemArray, true);
			unionTable.EndLoadData();

			return unionTable;
		}

		#endregion UnionAll

		#region CrossJoin

        /// <summary>
        /// 	Returns the cross join Datatable of the two Datatables.
        ///     reference to http://msdn2.microsoft.com/en-us/library/ms254967.aspx
        /// </summary>
        /// <param name="firstTable">The first Datatable.</param>
        /// <param name="secondTable">The second Datatable.</param>
        /// <returns>
        /// 	The corss join Datatable.
        /// </returns>
        /// <exception cref="ArgumentNullException">
        /// 	All argument parameters can't be a null reference.
        /// </exception>
		public static DataTable CrossJoin(DataTable firstTable, DataTable secondTable)
		{
            if (firstTable == null)
                throw new ArgumentNullException("firstTable");
            if (secondTable == null)
                throw new ArgumentNullException("secondTable");
            // Left columns come first, then right columns, matching the order in which values are
            // copied into each row.
            DataTable crossJoinTable = new DataTable("CrossJoin");
            for (int i = 0; i < firstTable.Columns.Count; i++)
            {
                    crossJoinTable.Columns.Add(new DataColumn(
                        firstTable.Columns[i].ColumnName, 
                        firstTable.Columns[i].DataType));
            }
            for (int i = 0; i < secondTable.Columns.Count; i++)
            {
                if (!crossJoinTable.Columns.Contains(secondTable.Columns[i].ColumnName))
                {
                    crossJoinTable.Columns.Add(new DataColumn(
                        secondTable.Columns[i].ColumnName, 
                        secondTable.Columns[i].DataType));
                }
                else
                {
                    // Clashing right-hand names get "_Second" appended. If that name is also
                    // taken, Columns.Add throws DuplicateNameException.
                    crossJoinTable.Columns.Add(new DataColumn(
                        secondTable.Columns[i].ColumnName + "_Second", 
                        secondTable.Columns[i].DataType));
                }
            }
            crossJoinTable.BeginLoadData();
            foreach (DataRow dr1 in firstTable.Rows)
            {
                object[] firstValues = dr1.ItemArray;
                foreach (DataRow dr2 in secondTable.Rows)
                {
                    object[] secondValues = dr2.ItemArray;
                    object[] newValues = 
                        new object[firstValues.Length + secondValues.Length];
                    Array.Copy(firstValues, 0, newValues, 0, firstValues.Length);
                    Array.Copy(secondValues, 0, newValues, firstValues.Length, 
                        secondValues.Length);
                    // The result has one row per pair. For example, 3 left rows and 4 right rows
                    // give 12 rows, and an empty table on either side gives no rows but the full
                    // schema.
                    crossJoinTable.LoadDataRow(newValues, true);
                }
            }
            crossJoinTable.EndLoadData();
 			return crossJoinTable;
		}

		#endregion CrossJoin

		#region LeftJoin

        /// <summary>
        /// 	Returns the left join Datatable of the two Datatables.
        ///     reference to http://msdn2.microsoft.com/en-us/library/ms254967.aspx
        /// </summary>
        /// <param name="firstTable">The first Datatable.</param>
        /// <param name="secondTable">The second Datatable.</param>
        /// <param name="columns">The joined columns.</param>
        /// <returns>
        /// 	The left join Datatable of the two Datatables.
        /// </returns>
        /// <exception cref="ArgumentNullException">
        /// 	firstTable, secondTable and columns can't be a null reference.
        /// </exception>
        /// <exception cref="ArgumentException">
        /// 	columns can't be a empty array.
        /// </exception>
		public static DataTable LeftJoin(DataTable firstTable, DataTable secondTable, params string[] columns)
		{
            if (firstTable == null)
                throw new ArgumentNullException("firstTable");
            if (secondTable == null)
                throw new ArgumentNullException("secondTable");
            if (columns == null)
                throw new ArgumentNullException("columns");
            // With no join columns, every pair of rows would match.
            if (columns.Length == 0)
                throw new ArgumentException(
                    "The specified columns array should not be empty.");
            DataTable leftJoinTable = new DataTable("LeftJoin");
            for (int i = 0; i < firstTable.Columns.Count; i++)
            {
                leftJoinTable.Columns.Add(new DataColumn(
                    firstTable.Columns[i].ColumnName, 
                    firstTable.Columns[i].DataType));
            }
            for (int i = 0; i < secondTable.Columns.Count; i++)
            {
                if (! leftJoinTable.Columns.Contains(secondTable.Columns[i].ColumnName))
                {
                    leftJoinTable.Columns.Add(new DataColumn(
                        secondTable.Columns[i].ColumnName, 
                        secondTable.Columns[i].DataType));
                }
                else
                {
                    leftJoinTable.Columns.Add(new DataColumn(
                        secondTable.Columns[i].ColumnName+"_Second", 
                        secondTable.Columns[i].DataType));
                }
            }
            leftJoinTable.BeginLoadData();
            foreach (DataRow dr1 in firstTable.Rows)
            {
                object[] firstValues = dr1.ItemArray;
                bool matched = false;
                foreach (DataRow dr2 in secondTable.Rows)
                {
                    bool columnsDataEqual = true;
                    //如果两表需要匹配的列不全相等
                    foreach (string c in columns)
                    {
                        // The join columns are read by name from both rows, so every name in
                        // columns must exist in both tables. Otherwise the indexer throws.
                        if (! ValueEqual(dr1[c], dr2[c]))
                        {
                            columnsDataEqual = false;
                            break;
                        }
                    }
                    // Every matching right row produces its own output row. A left row with three
                    // matches appears three times, and one with none appears once through the
                    // unmatched branch.
                    if (columnsDataEqual)
                    {
                        matched = true;
                        object[] secondValues = dr2.ItemArray;
                        object[] newValues = 
                            new object[firstValues.Length + secondValues.Length];
                        Array.Copy(firstValues, 0, newValues, 
                            0, firstValues.Length);
                        Array.Copy(secondValues, 0, newValues, firstValues.Length, 
                            secondValues.Length);
                        leftJoinTable.LoadDataRow(newValues, true);
                    }
                }
                if (!matched)
                {
                    // The elements are null, and LoadDataRow turns a null into the column's
                    // default value, which is DBNull for these new columns. The right-hand half of
                    // an unmatched row is therefore empty.
                    object[] nullValues = new object[secondTable.Columns.Count];
                    object[] newValues = 
                        new object[firstValues.Length + nullValues.Length];
                    Array.Copy(firstValues, 0, newValues, 
                        0, firstValues.Length);
                    Array.Copy(nullValues, 0, 
                        newValues, firstValues.Length, nullValues.Length);
                    leftJoinTable.LoadDataRow(newValues, true);
                }
            }
            leftJoinTable.EndLoadData();
 			return leftJoinTable;
		}

		#endregion LeftJoin

        #region Data Export
        /// <summary>
		/// 	Converts the Dataview of the input dataTable to a DataSet.
		/// </summary>
		/// <param name="dataView">The DataView.</param>
		/// <returns>
		/// 	The DataSet object transfered from the input Dataview.
		/// </returns>
        /// <exception cref="ArgumentNullException">
        /// 	dataView can't be a null reference.
        /// </exception>
        public static DataSet DataViewToDataSet(DataView dataView)
        {
            if (dataView == null)
                throw new ArgumentNullException("dataView");

            DataTable dt = new DataTable();
            DataSet ds = new DataSet();
            //复制创建一个独立的副本。
            dt = dataView.Table.Copy();
            dt.Rows.Clear();
            DataRow dr;
            //对DataView进行遍历并将数据添加到新的DataTable中。
            for (int i = 0; i < dataView.Count; i++)
            {
                dr = dt.NewRow();
                for (int j = 0; j <= (dataView.Table.Columns.Count - 1); j++)
                {
                    dr[j] = dataView[i][j];
                }
                dt.Rows.Add(dr);
                dr = null;
            }
            ds.Tables.Add(dt);
            return ds;
        }

        /// <summary>
        /// 	Exports the specified Datagrid to Excel.
        /// </summary>
        /// <param name="page">The page object.</param>
        /// <param name="dataGrid">The Datagrid object.</param>
        /// <exception cref="ArgumentNullException">
        /// 	All argument parameters can't be a null reference.
        /// </exception>
        public static void ExportDataGridToExcel(Page page, DataGrid dataGrid)
        {
            if (page == null)
                throw new ArgumentNullException("page");
            if (dataGrid == null)
                throw new ArgumentNullException("dataGrid");

            // The file name is taken from the grid ID. A grid without an ID gives just ".xls",
            // which still passes the empty-name check.
            ExportDataGridToExcel(page, dataGrid, dataGrid.ID + ".xls");
        }

        /// <summary>
        /// 	Exports the specified Datagrid to Excel.
        /// </summary>
        /// <param name="page">The page object.</param>
        /// <param name="dataGrid">The Datagrid object.</param>
        /// <param name="fileName">The exported excel's file name.</param>
        /// <exception cref="ArgumentNullException">
        /// 	Page, dataGrid and fileName can't be a null reference.
        /// </exception>
        /// <exception cref="ArgumentException">
        /// 	fileName should not be empty.
        /// </exception>
        public static void ExportDataGridToExcel(Page page, DataGrid dataGrid, string fileName)
        {
            if (page == null)
                throw new ArgumentNullException("page");
            if (dataGrid == null)
                throw new ArgumentNullException("dataGrid");
            if (fileName == null)
                throw new ArgumentNullException("fileName");
            if (fileName.Length == 0)
                throw new ArgumentException("fileName should not be empty.");

            ASPXpandUtil.DemoMark(page);

            HttpResponse response = page.Response;

            response.Clear();
            page.Response.Cache.SetCacheability(HttpCacheability.NoCache);
            response.ContentType = "application/vnd.xls";
            response.AddHeader("Content-Disposition", "attachment;filename=" + fileName);

            StringWriter sw = new StringWriter();
            HtmlTextWriter htmlWrite = new HtmlTextWriter(sw);

            // Interactive controls are swapped for literal text in the live grid before rendering.
            // The grid on this page is therefore altered after the call.
            ClearControlsInDataGrid(dataGrid);
            dataGrid.RenderControl(htmlWrite);
            response.Write(sw.ToString());
            // Response.End stops page processing by throwing ThreadAbortException, so code after
            // the export call does not run.
            response.End();
        }

        /// <summary>
        /// 	Exports the specified Datagrid to Word.
        /// </summary>
        /// <param name="page">The page object.</param>
        /// <param name="dataGrid">The Datagrid object.</param>
        /// <exception cref="ArgumentNullException">
        /// 	All argument parameters can't be a null reference.
        /// </exception>
        public static void ExportDataGridToWord(Page page, DataGrid dataGrid)
        {
            if (page == null)
                throw new ArgumentNullException("page");
            if (dataGrid == null)
                throw new ArgumentNullException("dataGrid");

            ExportDataGridToWord(page, dataGrid, dataGrid.ID + ".doc");
        }

        /// <summary>
        /// 	Exports the specified Datagrid to Word.
        /// </summary>
        /// <param name="page">The page object.</param>
        /// <param name="dataGrid">The Datagrid object.</param>
        /// <param name="fileName">The exported word's file name.</param>
        /// <exception cref="ArgumentNullException">
        /// 	Page, dataGrid and fileName can't be a null reference.
        /// </exception>
        /// <exception cref="ArgumentException">
        /// 	fileName should not be empty.
        /// </exception>
        public static void ExportDataGridToWord(Page page, DataGrid dataGrid, string fileName)
        {
            if (page == null)
                throw new ArgumentNullException("page");
            if (dataGrid == null)
                throw new ArgumentNullException("dataGrid");
            if (fileName == null)
                throw new ArgumentNullException("fileName");
            if (fileName.Length == 0)
                throw new ArgumentException("fileName should not be empty.");

            ASPXpandUtil.DemoMark(page);

            page.Response.Cache.SetCacheability(HttpCacheability.NoCache);
            page.Response.Clear();
            page.Response.ContentType = "application/vnd.word";
            page.Response.AddHeader("content-disposition",
                "attachment;filename=" + fileName);
            // An empty Charset drops the charset parameter from the Content-Type header.
            page.Response.Charset = "";

            StringWriter sw = new StringWriter();
            HtmlTextWriter htmlWrite = new HtmlTextWriter(sw);

            ClearControlsInDataGrid(dataGrid);
            dataGrid.RenderControl(htmlWrite);
            page.Response.Write(sw.ToString());
            page.Response.End();
        }

        /// <summary>
        /// 	Exports the specified Datagrid to HTML.
        /// </summary>
        /// <param name="page">The page object.</param>
        /// <param name="dataGrid">The Datagrid object.</param>
        /// <exception cref="ArgumentNullException">
        /// 	All argument parameters can't be a null reference.
        /// </exception>
        public static void ExportDataGridToHtml(Page page, DataGrid dataGrid)
        {
            if (page == null)
                throw new ArgumentNullException("page");
            if (dataGrid == null)
                throw new ArgumentNullException("dataGrid");

            ExportDataGridToHtml(page, dataGrid, dataGrid.ID + ".html");
        }

        /// <summary>
        /// 	Exports the specified Datagrid to HTML.
        /// </summary>
        /// <param name="page">The page object.</param>
        /// <param name="dataGrid">The Datagrid object.</param>
        /// <param name="fileName">The exported html's file name.</param>
        /// <exception cref="ArgumentNullException">
        /// 	Page, dataGrid and fileName can't be a null reference.
        /// </exception>
        /// <exception cref="ArgumentException">
        /// 	fileName should not be empty.
        /// </exception>
        public static void ExportDataGridToHtml(Page page, DataGrid dataGrid, string fileName)
        {
            if (page == null)
                throw new ArgumentNullException("page");
            if (dataGrid == null)
                throw new ArgumentNullException("dataGrid");
            if (fileName == null)
                throw new ArgumentNullException("fileName");
            if (fileName.Length == 0)
                throw new ArgumentException("fileName should not be empty.");

            ASPXpandUtil.DemoMark(page);

            page.Response.Cache.SetCacheability(HttpCacheability.NoCache);
            page.Response.Clear();
            page.Response.ContentType = "application/vnd.html";
            page.Response.AddHeader("content-disposition",
                "attachment;filename=" + fileName);
            page.Response.Charset = "";

            StringWriter sw = new StringWriter();
            HtmlTextWriter htmlWrite = new HtmlTextWriter(sw);

            ClearControlsInDataGrid(dataGrid);
            dataGrid.RenderControl(htmlWrite);
            page.Response.Write(sw.ToString());
            page.Response.End();
        }

        /// <summary>
        /// 	Removes the controls that can not deal with.
        /// </summary>
        /// <param name="control">The Datagrid's control.</param>
        private static void ClearControlsInDataGrid(Control control)
        {
            // The loop walks backwards because removing child i shifts only later indexes, which
            // have already been visited. Children are handled before their parent is inspected.
            for (int i = control.Controls.Count - 1; i >= 0; i--)
			{
				ClearControlsInDataGrid(control.Controls[i]);
			}
			// Table cells have a Text property too. They are kept as containers so that only the
			// controls inside them are replaced.
			if (!(control is TableCell))
			{
				if (control.GetType().GetProperty("SelectedItem") != null)
				{
					LiteralControl lb = new LiteralControl();
					// The literal is appended after the existing siblings, not at the position of
					// the replaced control.
					control.Parent.Controls.Add(lb);

					// The literal holds the selected item's text (a ListItem gives its Text); it
					// stays empty when no item is selected. The control is removed either way.
					try
					{
						lb.Text = Convert.ToString(control.GetType()
							.GetProperty("SelectedItem")
							.GetValue(control, null));
					}
					catch
					{
					}
					control.Parent.Controls.Remove(control);
				}
				else if (control.GetType().GetProperty("Text") != null)
				{
					LiteralControl lb = new LiteralControl();
					control.Parent.Controls.Add(lb);
					lb.Text = (string)control.GetType()
						.GetProperty("Text")
						.GetValue(control, null);
					control.Parent.Controls.Remove(control);
				}
			}
        }

        /// <summary>
        /// 	Exports the specified DataSet to XML.
        /// </summary>
        /// <param name="page">The page object.</param>
        /// <param name="dataSet">The Dataset object.</param>
        /// <param name="exportPath">
        /// 	The path of the exported file.
        /// </param>
        public static bool ExportDataSetToXML(Page page, DataSet dataSet, string exportPath)
        {
            return ExportDataSetToXML(page, dataSet, exportPath, true);
        }

        /// <summary>
        /// 	Export the specified DataSet to XML.
        /// </summary>
        /// <param name="page">The page object.</param>
        /// <param name="dataSet">The Dataset object.</param>
        /// <param name="exportPath">
        /// 	The path of the exported file.
        /// </param>
        /// <param name="exportSchema">
        /// 	whether export the schema.
        /// </param>
        public static bool ExportDataSetToXML(Page page, DataSet dataSet, string exportPath, bool exportSchema)
        {
            bool returnValue = false;
            ASPXpandUtil.DemoMark(page);
            if (dataSet != null)
            {
                FileStream fileStream = null;
                try
                {
                    //Prepare file system to export data to XML file

                    string exportPathCurrent = page.MapPath(exportPath);
                    // FileMode.Create overwrites an existing file. The path is a virtual path
                    // resolved through MapPath against the page.
                    fileStream = new FileStream(exportPathCurrent, FileMode.Create);

                    // Encoding.Unicode is UTF-16 and writes a byte order mark.
                    XmlTextWriter streamWriter = new XmlTextWriter(fileStream, System.Text.Encoding.Unicode);

                    //Export DataSet

                    if (exportSchema) dataSet.WriteXml(streamWriter, XmlWriteMode.WriteSchema);
                    else dataSet.WriteXml(streamWriter, XmlWriteMode.IgnoreSchema);

                    streamWriter.Close();
                    returnValue = true;
                }
                catch (Exception exp)
                {
                    // Any failure reaches the caller as WebUtilException, so false is returned
                    // only when dataSet is null.
                    throw new WebUtilException("Cannot Export to XML.\n", exp);
                }
                finally
                {
                    // The file is released even when WriteXml fails partway.
                    if (fileStream != null) fileStream.Close();
                }
            }
            return returnValue;
        }

        #endregion Data Export

        /// <summary>
        /// 	Gets digit from a string.
        /// </summary>
        /// <param name="stringValue">The string value.</param>
        /// <returns>The digit from a string.</returns>
        public static string GetDigit(string stringValue)
        {
            string loopStr;
            string digit = "";

            for (int i = 0; i < stringValue.Length; i++)
            {
                loopStr = stringValue.Substring(i, 1);

                // Only ASCII '0' to '9' are kept, in order. For example, "a1b2" gives "12", and a
                // string with no digits gives "". A null string throws.
                if ((Char.Parse(loopStr.Substring(0, 1)) >= '0')
                    & (Char.Parse(loopStr.Substring(0, 1)) <= '9'))
                    digit = digit + loopStr;
            }
            return digit;
        }

        #region ForceDownload

        /// <summary>
        /// 	Force to download document.
        /// </summary>
        /// <param name="page">The Page object.</param>
        /// <param name="serverPath">The document's absolute path.</param>
        /// <param name="sendName">The send name of the file.</param>
        /// <exception cref="ArgumentNullException">
        /// 	Page, serverPath and sendName can't be a null reference.
        /// </exception>
        public static void ForceDownload(Page page, string serverPath, string sendName)
        {
            if (page == null)
                throw new ArgumentNullException("page");
            if (serverPath == null)
                throw new ArgumentNullException("serverPath");
            if (sendName == null)
                throw new ArgumentNullException("sendName");

            // The default content type is the literal "Unknown / Unknown".
            ForceDownload(page, serverPath, sendName, "Unknown / Unknown", false);
        }

        /// <summary>
        /// 	Force to download document.
        /// </summary>
        /// <param name="page">The Page object.</param>
        /// <param name="serverPath">The document's absolute path.</param>
        /// <param name="sendName">The send name of the file.</param>
        /// <param name="sendType">The send type of the file.</param>
        /// <exception cref="ArgumentNullException">
        /// 	Page, serverPath, sendName and sendType can't be a null reference.
        /// </exception>
        public static void ForceDownload(Page page, string serverPath, string sendName, string sendType)
        {
            if (page == null)
                throw new ArgumentNullException("page");
            if (serverPath == null)
                throw new ArgumentNullException("serverPath");
            if (sendName == null)
                throw new ArgumentNullException("sendName");
            if (sendType == null)
                throw new ArgumentNullException("sendType");

            ForceDownload(page, serverPath, sendName, sendType, false);
        }

        /// <summary>
        /// 	Force to download document.
        /// </summary>
        /// <param name="page">The Page object.</param>
        /// <param name="serverPath">The document's absolute path.</param>
        /// <param name="sendName">The send name of the file.</param>
        /// <param name="sendType">The send type of the file.</param>
		/// <param name="removeFromServer">
		/// 	Whether remove the file from the server after sending it.
		/// </param>
        public static void ForceDownload(Page page, string serverPath, string sendName, string sendType, bool removeFromServer)
        {
            page.Response.ClearContent();
            page.Response.ClearHeaders();

            // The name is URL-encoded as UTF-8 so that non-ASCII names survive in the header;
            // spaces become '+'. "inline" lets the browser display the file rather than only save
            // it.
            page.Response.AppendHeader("Content-Disposition", "inline;filename = " + HttpUtility.UrlEncode(sendName, System.Text.Encoding.UTF8));
            page.Response.ContentType = sendType;
            page.Response.WriteFile(serverPath);
            page.Response.Flush();
            // Close does not throw as End does, so execution continues and the file can be deleted
            // below.
            page.Response.Close();

			// Deletion happens only after Flush has sent the contents.
			if (removeFromServer)
				System.IO.File.Delete(serverPath);
        }

        /// <summary>
        /// 	Force to download document.
        /// </summary>
        /// <param name="page">The Page object.</param>
        /// <param name="memoryStream">The MemoryStream object.</param>
        /// <param name="sendName">The send name of the file.</param>
        /// <exception cref="ArgumentNullException">
        /// 	Page, memoryStream and sendName can't be a null reference.
        /// </exception>
        public static void ForceDownload(Page page, MemoryStream memoryStream, string sendName)
        {
            if (page == null)
                throw new ArgumentNullException("page");
            if (memoryStream == null)
                throw new ArgumentNullException("memoryStream");
            if (sendName == null)
                throw new ArgumentNullException("sendName");

            ForceDownload(page, memoryStream, sendName, "Unknown / Unknown");
        }

        /// <summary>
        /// 	Force to download document.
        /// </summary>
        /// <param name="page">The Page object.</param>
        /// <param name="memoryStream">The MemoryStream object.</param>
        /// <param name="sendName">The send name of the file.</param>
        /// <param name="sendType">The send type of the file.</param>
        /// <exception cref="ArgumentNullException">
        /// 	Page, memoryStream, sendName and sendType can't be a null reference.
        /// </exception>
        public static void ForceDownload(Page page, MemoryStream memoryStream, string sendName, string sendType)
        {
            if (page == null)
                throw new ArgumentNullException("page");
            if (memoryStream == null)
                throw new ArgumentNullException("memoryStream");
            if (sendName == null)
                throw new ArgumentNullException("sendName");
            if (sendType == null)
                throw new ArgumentNullException("sendType");

            page.Response.ClearContent();
            page.Response.ClearHeaders();

            page.Response.AppendHeader("Content-Disposition", "inline;filename = " + HttpUtility.UrlEncode(sendName, System.Text.Encoding.UTF8));
            page.Response.ContentType = sendType;

            // Length and ToArray both cover the whole buffer whatever the stream's Position is, so
            // the header matches the bytes sent.
            page.Response.AddHeader("content-length", Convert.ToString(memoryStream.Length));
            page.Response.BinaryWrite(memoryStream.ToArray());
            page.Response.Flush();
            page.Response.Close();
        }

        /// <summary>
        /// 	Force to download document.
        /// </summary>
        /// <param name="page">The Page object.</param>
        /// <param name="fileData">The file data's string.</param>
        /// <param name="sendName">The send name of the file.</param>
        /// <exception cref="ArgumentNullException">
        /// 	Page, fileData and sendName can't be a null reference.
        /// </exception>
        public static void ForceDownloadStringData(Page page, string fileData, string sendName)
        {
            if (page == null)
                throw new ArgumentNullException("page");
            if (fileData == null)
                throw new ArgumentNullException("fileData");
            if (sendName == null)
                throw new ArgumentNullException("sendName");

            ForceDownloadStringData(page, fileData, sendName, "Unknown / Unknown");
        }

        /// <summary>
        /// 	Force to download document.
        /// </summary>
        /// <param name="page">The Page object.</param>
        /// <param name="fileData">The file data's string.</param>
        /// <param name="sendName">The send name of the file.</param>
        /// <param name="sendType">The send type of the file.</param>
        /// <exception cref="ArgumentNullException">
        /// 	Page, fileData, sendName and sendType can't be a null reference.
        /// </exception>
        public static void ForceDownloadStringData(Page page, string fileData, string sendName, string sendType)
        {
            if (page == null)
                throw new ArgumentNullException("page");
            if (fileData == null)
                throw new ArgumentNullException("fileData");
            if (sendName == null)
                throw new ArgumentNullException("sendName");
            if (sendType == null)
                throw new ArgumentNullException("sendType");

            page.Response.ClearContent();
            page.Response.ClearHeaders();

            page.Response.AppendHeader("Content-Disposition", "inline;filename = " + HttpUtility.UrlEncode(sendName, System.Text.Encoding.UTF8));
            page.Response.ContentType = sendType;

            // The length is counted in the response encoding's bytes, not characters. For example,
            // "é" is one character but two bytes in UTF-8.
            page.Response.AddHeader("content-length", Convert.ToString(page.Response.ContentEncoding.GetByteCount(fileData)));
            page.Response.Write(fileData);
            page.Response.Flush();
            page.Response.Close();
        }

        #endregion ForceDownload

        #region Launch Email Client

        /// <summary>
        /// 	Launchs the email client, in order to send an email.
        /// </summary>
        /// <param name="page">The Page object.</param>
        /// <param name="emailAddress">The email address.</param>
        public static void LaunchEmailClient(Page page, string emailAddress)
        {
            if (page == null)
                throw new ArgumentNullException("page");
            if (emailAddress == null)
                throw new ArgumentNullException("emailAddress");

            LaunchEmailClient(page, emailAddress, "", "");
        }

        /// <summary>
        /// 	Launchs the email client, in order to send an email.
        /// </summary>
        /// <param name="page">The Page object.</param>
        /// <param name="emailAddress">The email address.</param>
        /// <param name="subject">The subject of the mail.</param>
        public static void LaunchEmailClient(Page page, string emailAddress, string subject)
        {
            if (page == null)
                throw new ArgumentNullException("page");
            if (emailAddress == null)
                throw new ArgumentNullException("emailAddress");
            if (subject == null)
                throw new ArgumentNullException("subject");

            LaunchEmailClient(page, emailAddress, subject, "");
        }

        /// <summary>
        /// 	Launchs the email client, in order to send an email.
        /// </summary>
        /// <param name="page">The Page object.</param>
        /// <param name="emailAddress">The email address.</param>
        /// <param name="subject">The subject of the mail.</param>
        /// <param name="mailBody">The body of the mail.</param>
        public static void LaunchEmailClient(Page page, string emailAddress, string subject, string mailBody)
        {
            if (page == null)
                throw new ArgumentNullException("page");
            if (emailAddress == null)
                throw new ArgumentNullException("emailAddress");
            if (subject == null)
                throw new ArgumentNullException("subject");
            if (mailBody == null)
                throw new ArgumentNullException("mailBody");

            // Every part passes through GetScriptSafeString before being placed in the
            // single-quoted script string below.
            string mailTo = "mailto:" + ASPXpandUtil.GetScriptSafeString(emailAddress);
            bool containFlag = false;
            // A blank or whitespace-only subject or body is omitted. The first parameter takes '?'
            // and the next '&'. For example, subject "Hi" and body "Yo" give
            // "mailto:<address>?subject=Hi&body=Yo".
            if (ASPXpandUtil.GetScriptSafeString(subject).Trim() != "")
            {
                mailTo = mailTo + "?subject=" + ASPXpandUtil.GetScriptSafeString(subject);
                containFlag = true;
            }
            if (ASPXpandUtil.GetScriptSafeString(mailBody).Trim() != "")
            {
                if (containFlag)
                    mailTo += "&";
                else
                    mailTo += "?";
                mailTo = mailTo + "body=" + ASPXpandUtil.GetScriptSafeString(mailBody);
                containFlag = true;
            }
            ASPXpandUtil.AppendJavaScript(page, "window.open('" + mailTo + "','_blank');", "oEMWIN", true);
        }

        #endregion Launch Email Client


        /// <summary>
		/// Removes HTML tags from a string.
		/// </summary>
		/// <param name="str">The string containing HTML tags.</param>
        /// <returns>The string without HTML tags</returns>
		public static string RemoveHtmlTags(string str)
		{
			// This removes everything from '<' to the next '>' when at least one character lies
			// between them. For example, "a<b>c" becomes "ac", while "<>" and a lone "<" stay. A
			// null str makes Replace throw.
			Regex r = new Regex("<[^>]+()>");
			return r.Replace(str, "");
		}
    }
}
