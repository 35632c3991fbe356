// Stand-in for the Google Sheets service behind Google.Apis.Sheets.v4: keeps each sheet's cells
// in <folder>/<spreadsheet id>/<sheet name>.csv (RFC 4180, UTF-8). See SheetsService.cs.
namespace Google.Apis.Sheets.v4
{
    using System;
    using System.Collections.Generic;
    using System.Globalization;
    using System.IO;
    using System.Net;
    using System.Text;
    using Google.Apis.Sheets.v4.Data;

    /// <summary>
    /// Serves the Get, Append and Update value calls from local CSV files instead of the remote
    /// service, under the folder named by the EVVIVIK_SHEETS_DIR environment variable or a Sheets
    /// folder beside the application. Each call takes one process-wide lock and parses the A1 range
    /// into zero-based bounds. It then picks the sheet's file by a case-insensitive name match and
    /// reads the whole file into a grid of strings. Writes save the whole grid back with each row's
    /// trailing empty cells dropped. Every cell is stored as text, and failures are thrown as
    /// GoogleApiException with a 404 or 400 status.
    /// </summary>
    internal static class SheetStore
    {
        private static readonly object Sync = new object();

        private static string Folder
        {
            get
            {
                string dir = Environment.GetEnvironmentVariable("EVVIVIK_SHEETS_DIR");
                if (string.IsNullOrEmpty(dir)) dir = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sheets");
                return dir;
            }
        }

        // A parsed A1 range: sheet name and zero-based bounds, -1 where the range leaves them open.
        private class A1
        {
            public string Sheet;
            public int Row1 = -1, Col1 = -1, Row2 = -1, Col2 = -1;
        }

        internal static void RequireInputOption(bool given)
        {
            if (!given) throw Error(HttpStatusCode.BadRequest, "'valueInputOption' is required but not specified");
        }

        internal static ValueRange Get(string spreadsheetId, string range)
        {
            lock (Sync)
            {
                A1 a = Parse(range);
                string file = SheetFile(spreadsheetId, a, range);
                List<List<string>> grid = Load(file);
                int r1 = Math.Max(a.Row1, 0), c1 = Math.Max(a.Col1, 0);
                int r2 = a.Row2 >= 0 ? a.Row2 : int.MaxValue, c2 = a.Col2 >= 0 ? a.Col2 : int.MaxValue;
                var rows = new List<IList<object>>();
                int lastRow = -1, lastCol = c1;
                for (int r = r1; r < grid.Count && r <= r2; r++)
                {
                    var row = new List<object>();
                    List<string> cells = grid[r];
                    int last = -1;
                    for (int c = c1; c < cells.Count && c <= c2; c++)
                        if (cells[c] != "") last = c;
                    for (int c = c1; c <= last; c++) row.Add(cells[c]);
                    rows.Add(row);
                    if (last >= 0)
                    {
                        lastRow = r;
                        lastCol = Math.Max(lastCol, last);
                    }
                }
                // Empty rows after the last one with data are left out.
                rows.RemoveRange(Math.Max(lastRow - r1 + 1, 0), rows.Count - Math.Max(lastRow - r1 + 1, 0));
                var result = new ValueRange { MajorDimension = "ROWS" };
                result.Range = Quote(a.Sheet) + "!" + Cell(r1, c1) + ":" + Cell(Math.Max(lastRow, r1), lastCol);
                if (rows.Count > 0) result.Values = rows;
                return result;
            }
        }

        internal static AppendValuesResponse Append(string spreadsheetId, string range, ValueRange body)
        {
            lock (Sync)
            {
                A1 a = Parse(range);
                string file = SheetFile(spreadsheetId, a, range);
                List<List<string>> grid = Load(file);
                int c1 = Math.Max(a.Col1, 0);
                // The table is the rows with data in the range's columns; new rows go below it.
                int lastRow = -1, lastCol = c1;
                for (int r = Math.Max(a.Row1, 0); r < grid.Count && (a.Row2 < 0 || r <= a.Row2); r++)
                    for (int c = c1; c < grid[r].Count && (a.Col2 < 0 || c <= a.Col2); c++)
                        if (grid[r][c] != "")
                        {
                            lastRow = r;
                            lastCol = Math.Max(lastCol, c);
                        }
                int start = lastRow + 1;
                var response = new AppendValuesResponse { SpreadsheetId = spreadsheetId };
                if (lastRow >= 0) response.TableRange = Quote(a.Sheet) + "!" + Cell(Math.Max(a.Row1, 0), c1) + ":" + Cell(lastRow, lastCol);
                IList<IList<object>> values = body == null ? null : body.Values;
                int count = values == null ? 0 : values.Count;
                // INSERT_ROWS and OVERWRITE differ only for cells below the table; a sheet file holds
                // one table, so both write the rows after it.
                for (int i = 0; i < count; i++) grid.Insert(Math.Min(start + i, grid.Count), new List<string>());
                response.Updates = Write(grid, start, c1, values, a.Sheet, spreadsheetId);
                Save(file, grid);
                return response;
            }
        }

        internal static UpdateValuesResponse Update(string spreadsheetId, string range, ValueRange body)
        {
            lock (Sync)
            {
                A1 a = Parse(range);
                string file = SheetFile(spreadsheetId, a, range);
                List<List<string>> grid = Load(file);
                int r1 = Math.Max(a.Row1, 0), c1 = Math.Max(a.Col1, 0);
                IList<IList<object>> values = body == null ? null : body.Values;
                if (values != null)
                {
                    int rows = values.Count, cols = 0;
                    foreach (IList<object> row in values) cols = Math.Max(cols, row == null ? 0 : row.Count);
                    // A range with an end cell bounds the write; a sheet name or a single cell
                    // only gives where it starts.
                    int r2 = a.Row2, c2 = a.Col2;
                    if ((r2 >= 0 && r1 + rows - 1 > r2) || (c2 >= 0 && c1 + cols - 1 > c2))
                        throw Error(HttpStatusCode.BadRequest, "Requested writing within range [" + range + "], but tried writing to " +
                            (c2 >= 0 && c1 + cols - 1 > c2 ? "column [" + ColName(c2 + 1) + "]" : "row [" + (r2 + 2) + "]"));
                }
                UpdateValuesResponse response = Write(grid, r1, c1, values, a.Sheet, spreadsheetId);
                Save(file, grid);
                return response;
            }
        }

        // Writes the rows at (row, col); a null cell leaves the cell as it is.
        private static UpdateValuesResponse Write(List<List<string>> grid, int row, int col, IList<IList<object>> values, string sheet, string spreadsheetId)
        {
            int rows = 0, cols = 0, cells = 0;
            if (values != null)
            {
                for (int i = 0; i < values.Count; i++)
                {
                    IList<object> cellsIn = values[i];
                    while (grid.Count <= row + i) grid.Add(new List<string>());
                    List<string> target = grid[row + i];
                    int n = cellsIn == null ? 0 : cellsIn.Count;
                    for (int j = 0; j < n; j++)
                    {
                        if (cellsIn[j] == null) continue;
                        while (target.Count <= col + j) target.Add("");
                        target[col + j] = Text(cellsIn[j]);
                        cells++;
                    }
                    rows++;
                    cols = Math.Max(cols, n);
                }
            }
            return new UpdateValuesResponse
            {
                SpreadsheetId = spreadsheetId,
                UpdatedRange = Quote(sheet) + "!" + Cell(row, col) + ":" + Cell(row + Math.Max(rows, 1) - 1, col + Math.Max(cols, 1) - 1),
                UpdatedRows = rows,
                UpdatedColumns = cols,
                UpdatedCells = cells,
            };
        }

        // A cell's text as the service shows it after a RAW write.
        private static string Text(object value)
        {
            if (value is DBNull) return "";
            if (value is bool) return (bool)value ? "TRUE" : "FALSE";
            if (value is DateTime) return ((DateTime)value).ToString("yyyy-MM-ddTHH:mm:ss", CultureInfo.InvariantCulture);
            var formattable = value as IFormattable;
            if (formattable != null) return formattable.ToString(null, CultureInfo.InvariantCulture);
            return value.ToString();
        }

        private static string SheetFile(string spreadsheetId, A1 a, string range)
        {
            string dir = Path.Combine(Folder, spreadsheetId ?? "");
            if (string.IsNullOrEmpty(spreadsheetId) || !Directory.Exists(dir))
                throw Error(HttpStatusCode.NotFound, "Requested entity was not found.");
            foreach (string f in Directory.GetFiles(dir, "*.csv"))
                if (string.Equals(Path.GetFileNameWithoutExtension(f), a.Sheet, StringComparison.OrdinalIgnoreCase)) return f;
            throw Error(HttpStatusCode.BadRequest, "Unable to parse range: " + range);
        }

        private static A1 Parse(string range)
        {
            var a = new A1();
            string r = range ?? "";
            string cells = null;
            if (r.StartsWith("'"))
            {
                var name = new StringBuilder();
                int i = 1;
                for (; i < r.Length; i++)
                {
                    if (r[i] == '\'')
                    {
                        if (i + 1 < r.Length && r[i + 1] == '\'') { name.Append('\''); i++; continue; }
                        break;
                    }
                    name.Append(r[i]);
                }
                a.Sheet = name.ToString();
                string rest = i + 1 <= r.Length ? r.Substring(Math.Min(i + 1, r.Length)) : "";
                if (rest.StartsWith("!")) cells = rest.Substring(1);
                else if (rest != "") throw Error(HttpStatusCode.BadRequest, "Unable to parse range: " + range);
            }
            else
            {
                int bang = r.LastIndexOf('!');
                a.Sheet = bang < 0 ? r : r.Substring(0, bang);
                if (bang >= 0) cells = r.Substring(bang + 1);
            }
            if (cells == null) return a;
            string[] parts = cells.Split(':');
            if (parts.Length > 2 || !ParseCell(parts[0], out a.Row1, out a.Col1))
                throw Error(HttpStatusCode.BadRequest, "Unable to parse range: " + range);
            if (parts.Length == 2 && !ParseCell(parts[1], out a.Row2, out a.Col2))
                throw Error(HttpStatusCode.BadRequest, "Unable to parse range: " + range);
            return a;
        }

        // "B7" -> row 6, col 1; "B" -> col 1, row open; "7" -> row 6, col open.
        private static bool ParseCell(string s, out int row, out int col)
        {
            row = -1;
            col = -1;
            s = s.Trim().ToUpperInvariant();
            int i = 0;
            int c = 0;
            while (i < s.Length && s[i] >= 'A' && s[i] <= 'Z') c = c * 26 + (s[i++] - 'A' + 1);
            if (i > 0) col = c - 1;
            if (i < s.Length)
            {
                int n;
                if (!int.TryParse(s.Substring(i), NumberStyles.None, CultureInfo.InvariantCulture, out n) || n < 1) return false;
                row = n - 1;
            }
            return s.Length > 0;
        }

        private static string ColName(int col)
        {
            string name = "";
            for (int n = col + 1; n > 0; n = (n - 1) / 26) name = (char)('A' + (n - 1) % 26) + name;
            return name;
        }

        private static string Cell(int row, int col)
        {
            return ColName(col) + (row + 1).ToString(CultureInfo.InvariantCulture);
        }

        private static string Quote(string sheet)
        {
            return "'" + sheet.Replace("'", "''") + "'";
        }

        private static GoogleApiException Error(HttpStatusCode status, string message)
        {
            return new GoogleApiException("sheets", message) { HttpStatusCode = status };
        }

        private static List<List<string>> Load(string file)
        {
            string text = File.ReadAllText(file, Encoding.UTF8);
            var grid = new List<List<string>>();
            var row = new List<string>();
            var cell = new StringBuilder();
            bool quoted = false, any = false;
            for (int i = 0; i < text.Length; i++)
            {
                char ch = text[i];
                if (quoted)
                {
                    if (ch == '"')
                    {
                        if (i + 1 < text.Length && text[i + 1] == '"') { cell.Append('"'); i++; }
                        else quoted = false;
                    }
                    else cell.Append(ch);
                }
                else if (ch == '"') { quoted = true; any = true; }
                else if (ch == ',') { row.Add(cell.ToString()); cell.Clear(); any = true; }
                else if (ch == '\r' || ch == '\n')
                {
                    if (ch == '\r' && i + 1 < text.Length && text[i + 1] == '\n') i++;
                    row.Add(cell.ToString());
                    cell.Clear();
                    grid.Add(row);
                    row = new List<string>();
                    any = false;
                }
                else { cell.Append(ch); any = true; }
            }
            if (any || cell.Length > 0)
            {
                row.Add(cell.ToString());
                grid.Add(row);
            }
            return grid;
        }

        private static void Save(string file, List<List<string>> grid)
        {
            var text = new StringBuilder();
            foreach (List<string> row in grid)
            {
                int last = row.Count - 1;
                while (last >= 0 && row[last] == "") last--;
                for (int c = 0; c <= last; c++)
                {
                    if (c > 0) text.Append(',');
                    string v = row[c];
                    if (v.IndexOfAny(new[] { ',', '"', '\r', '\n' }) >= 0 || v.Trim() != v)
                        text.Append('"').Append(v.Replace("\"", "\"\"")).Append('"');
                    else
                        text.Append(v);
                }
                text.Append("\r\n");
            }
            File.WriteAllText(file, text.ToString(), new UTF8Encoding(false));
        }
    }
}
