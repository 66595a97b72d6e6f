// Stand-in for the layout strings of the Janus GridEX grid: the stand-in reads its own small
// XML layout format, below. A layout sets up the grid's tables and columns before data is bound.
//
//   <GridEXLayoutData>               (any root element; its RootTable child is read)
//     <RootTable>                    a table; every element of it is optional
//       <Key>EventsMaster</Key>      the key Tables(...) finds it by (default: the bound
//                                    DataTable's name; for a child table its DataMember)
//       <DataMember>…</DataMember>   root table: the DataSet table it shows when the grid's own
//                                    DataMember is empty; child table: the DataSet relation (or
//                                    the child DataTable's name) its rows come through
//       <ColumnHeaders>False</ColumnHeaders>   hides the table's header line
//       <RowHeight>20</RowHeight>    pixels
//       <Columns>                    when present, the table shows these columns only
//         <Column0 ID="Key">         one element per column, of any name, in <Position> order
//           <Key>EventID</Key>       (default: the ID attribute, then DataMember)
//           <DataMember>EventID</DataMember>   the data column (default: the key)
//           <Caption>Event</Caption> (default: the key)
//           <Visible>False</Visible> (default True)
//           <Width>60</Width>        pixels (default 100)
//           <Position>0</Position>
//           <EditType>NoEdit</EditType>        NoEdit, TextBox or Custom (InitCustomEdit)
//           <OwnerDrawnMode>Cells</OwnerDrawnMode>  raise DrawGridArea for this column:
//                                    Cells (or Cell), Record, Header, HeaderContent; a comma list
//           <ButtonStyle>Button</ButtonStyle>  a button in each cell raises ColumnButtonClick
//                                    (any value but NoButton)
//         </Column0>
//       </Columns>
//       <ChildTables>
//         <Table0> …a table, the same elements… </Table0>
//       </ChildTables>
//     </RootTable>
//   </GridEXLayoutData>
//
// Other elements are passed over, so the two layouts the designers write out in full
// (frmSummarySelectByPSD, frmTraceProperties) read as they stand. A string that is empty, isn't
// XML or has no RootTable leaves the tables as they are, and columns generated from the data.
using System;
using System.Linq;
using System.Xml.Linq;

namespace Janus.Windows.GridEX
{
    internal static class GridEXLayoutReader
    {
        /// <summary>The root table a layout string describes, or Nothing when it can't be read.</summary>
        public static GridEXTable Read(string layout)
        {
            if (string.IsNullOrWhiteSpace(layout)) return null;
            XElement root;
            try { root = XElement.Parse(layout).Element("RootTable"); }
            catch (System.Xml.XmlException) { return null; }
            return root == null ? null : ReadTable(root);
        }

        private static GridEXTable ReadTable(XElement e)
        {
            var table = new GridEXTable
            {
                FromLayout = true,
                DataMember = Text(e, "DataMember") ?? "",
            };
            table.Key = Text(e, "Key") ?? table.DataMember;
            if (Text(e, "ColumnHeaders") is string headers)
                table.ColumnHeaders = Bool(headers) ? InheritableBoolean.True : InheritableBoolean.False;
            if (Text(e, "RowHeight") is string height) table.RowHeight = int.Parse(height);

            var columns = e.Element("Columns");
            if (columns != null)
            {
                table.ColumnsFromLayout = true;
                foreach (var c in columns.Elements().OrderBy(c => int.TryParse(Text(c, "Position"), out var p) ? p : int.MaxValue))
                    table.Columns.Add(ReadColumn(c));
            }
            var children = e.Element("ChildTables");
            if (children != null)
                foreach (var t in children.Elements()) table.ChildTables.Add(ReadTable(t));
            return table;
        }

        private static GridEXColumn ReadColumn(XElement e)
        {
            var key = Text(e, "Key") ?? (string)e.Attribute("ID") ?? Text(e, "DataMember") ?? "";
            var column = new GridEXColumn
            {
                Key = key,
                DataMember = Text(e, "DataMember") ?? key,
                Caption = Text(e, "Caption") ?? key,
                Visible = Text(e, "Visible") is string v ? Bool(v) : true,
            };
            column.HasButton = Text(e, "ButtonStyle") is string button && button != "NoButton";
            if (Text(e, "Width") is string width) column.Width = int.Parse(width);
            if (Text(e, "EditType") is string edit && Enum.TryParse(edit, true, out EditType type)) column.EditType = type;
            foreach (var part in (Text(e, "OwnerDrawnMode") ?? "").Split(','))
            {
                var name = part.Trim();
                if (name.Equals("Cells", StringComparison.OrdinalIgnoreCase)) name = "Cell";
                if (Enum.TryParse(name, true, out OwnerDrawnArea area)) column.OwnerDrawn.Add(area);
            }
            return column;
        }

        private static string Text(XElement e, string name) => e.Element(name)?.Value;

        private static bool Bool(string s) => s.Trim().Equals("True", StringComparison.OrdinalIgnoreCase);
    }
}
