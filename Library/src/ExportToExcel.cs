/*
 * Saves what an UltraGrid shows as an Excel XML spreadsheet with one worksheet. The first row
 * holds the captions of the visible columns, and each later row holds one grid row's cell text for
 * those columns. SaveFile gathers the visible columns once, so the header and every data row use
 * the same columns in the same order. WriteRow turns one list of strings into a Row element.
 */
using System;
using System.Collections;
using System.Xml;
using Infragistics.Win.UltraWinGrid;


namespace Library
{
    public class ExportToExcel
    {
        // Excel's XML spreadsheet format, which Excel and LibreOffice open
        private const string SPREADSHEET_NAMESPACE = "urn:schemas-microsoft-com:office:spreadsheet";

        // Writes the columns and rows that the grid shows, with the column captions as headers
        public static void SaveFile(UltraGrid grdData, string strFileName)
        {
            ArrayList VisibleColumns = new ArrayList();
            ArrayList Values = new ArrayList();

            // Columns are taken in the order of the band's Columns collection, and hidden ones are
            // left out of both the header and the data.
            ColumnEnumerator colEnumerator = grdData.Rows.Band.Columns.GetEnumerator();
            while (colEnumerator.MoveNext())
                if (!colEnumerator.Current.Hidden)
                    VisibleColumns.Add(colEnumerator.Current);

            XmlWriterSettings objSettings = new XmlWriterSettings();
            objSettings.Indent = true;
            using (XmlWriter objWriter = XmlWriter.Create(strFileName, objSettings))
            {
                objWriter.WriteProcessingInstruction("mso-application", "progid=\"Excel.Sheet\"");
                objWriter.WriteStartElement("Workbook", SPREADSHEET_NAMESPACE);
                // Declaring the ss prefix makes the namespaced Name and Type attributes come out
                // as ss:Name and ss:Type rather than with a prefix the writer makes up.
                objWriter.WriteAttributeString("xmlns", "ss", null, SPREADSHEET_NAMESPACE);
                objWriter.WriteStartElement("Worksheet", SPREADSHEET_NAMESPACE);
                objWriter.WriteAttributeString("Name", SPREADSHEET_NAMESPACE, "DB Objects");
                objWriter.WriteStartElement("Table", SPREADSHEET_NAMESPACE);

                foreach (UltraGridColumn C in VisibleColumns)
                    Values.Add(C.Header.Caption);
                WriteRow(objWriter, Values);

                foreach (UltraGridRow R in grdData.Rows)
                {
                    Values.Clear();
                    foreach (UltraGridColumn C in VisibleColumns)
                        Values.Add(R.Cells[C.Key].Text);
                    WriteRow(objWriter, Values);
                }

                // WriteEndDocument closes Table, Worksheet and Workbook, which are still open at
                // this point.
                objWriter.WriteEndDocument();
            }
        }

        private static void WriteRow(XmlWriter objWriter, ArrayList Values)
        {
            objWriter.WriteStartElement("Row", SPREADSHEET_NAMESPACE);
            // The foreach casts each item to string, so the list may hold only strings; every cell
            // is typed String, so numbers reach Excel as text.
            foreach (string strValue in Values)
            {
                objWriter.WriteStartElement("Cell", SPREADSHEET_NAMESPACE);
                objWriter.WriteStartElement("Data", SPREADSHEET_NAMESPACE);
                objWriter.WriteAttributeString("Type", SPREADSHEET_NAMESPACE, "String");
                objWriter.WriteString(strValue);
                objWriter.WriteEndElement();
                objWriter.WriteEndElement();
            }
            objWriter.WriteEndElement();
        }
    }
}
