/*
 * Exports a DataTable into an existing .xlsx workbook through the Open XML SDK's streaming
 * OpenXmlWriter, which replaces each worksheet part's content as it writes.
 * CreateSpreadsheetWorkbook builds a file with one empty sheet, and InsertWorksheet appends more
 * sheets. ExportContentsToExcel then fills the existing worksheet parts in turn, moving to the
 * next part after ExportLimitPerPage data rows and stopping when no part is left. A header block
 * is written by InitProductInformation at most once per instance, guarded by
 * IsProductInfoInitialized. Each public method catches its own exceptions and logs them through
 * mGlob.WriteToLog instead of rethrowing.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Spreadsheet;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Data;
using DocumentFormat.OpenXml;

namespace SELLETOCommon
{
	
	/// <summary>
	/// An instance holds export settings plus a one-shot header flag, so reusing the same instance
	/// for a second export writes no header unless IsProductInfoInitialized is set back to false
	/// first.
	/// </summary>
	public class ExcelExport1
	{
        /// <summary>
        /// Passed as the module label to every mGlob.WriteToLog call in this class.
        /// </summary>
        private const string MODULE_NAME = "Excel Export";
        private bool _IsProductInfoInitialized;
        private bool _IsPageColumnInfoInitialized;
        private string _ExportFileName;
        private string _ReportName;
        /// <summary>
        /// Number of data rows written to one worksheet before switching to the next; the header
        /// block and the column-name row are not counted.
        /// </summary>
        private long _ExportLimitPerPage;
        private string _ProductHeader;


        public ExcelExport1()
        {
             IsProductInfoInitialized = false;
             // Default of 1000 data rows per worksheet part.
             ExportLimitPerPage = 1000;
             // Evaluated once here, so the timestamp in the header is the time the instance was
             // created, not the time of export.
             ProductHeader = mGlob.PRODUCT_NAME + " v8.4 ," + System.DateTime.Now.ToString();
        }

        public bool IsProductInfoInitialized
        {
            get
            {
                return _IsProductInfoInitialized;
            }
            set
            {
                _IsProductInfoInitialized = value;
            }
        }
        public bool IsPageColumnInfoInitialized
        {
            get
            {
                return _IsPageColumnInfoInitialized;
            }

            set
            {
                _IsPageColumnInfoInitialized = value;
            }
        }

        public string ExportFileName
        {
            get
            {
                return _ExportFileName;
            }

            set
            {
                _ExportFileName = value;
            }
        }

        public string ReportName
        {
            get
            {
                return _ReportName;
            }

            set
            {
                _ReportName = value;
            }
        }

        /// <summary>
        /// Compared with &gt;= after each data row, so a value of 0 or 1 puts exactly one data row
        /// on each worksheet.
        /// </summary>
        public long ExportLimitPerPage
        {
            get
            {
                return _ExportLimitPerPage;
            }

            set
            {
                _ExportLimitPerPage = value;
            }
        }

        public string ProductHeader
        {
            get
            {
                return _ProductHeader;
            }

            set
            {
                _ProductHeader = value;
            }
        }

        /// <summary>
        /// ExportFileName must name an existing workbook with at least one worksheet part, such as
        /// one made by CreateSpreadsheetWorkbook and InsertWorksheet. Each worksheet part that gets
        /// used is rewritten from scratch, discarding whatever it held before.
        /// </summary>
        public void ExportContentsToExcel(DataTable InputTable)
        {
            var Counter = 0L;
            long SheetCounter = 0L;
            SheetCounter = 0;
            try
            {
                // Opens the file for editing; a missing or locked file throws, and the catch below
                // logs it.
                using (var SpreadSheetDocument = SpreadsheetDocument.Open(ExportFileName, true))
                {
                    var workbookPart = SpreadSheetDocument.WorkbookPart;
                    List<WorksheetPart> Worksheets = new List<WorksheetPart>();
                    // Worksheet parts are filled in the order the WorksheetParts collection yields
                    // them.
                    Worksheets = workbookPart.WorksheetParts.Select(it => it).ToList();
                    WorksheetPart worksheetPart = null;
                    if (Worksheets.Count > 0)
                    {
                        worksheetPart = Worksheets[(int)SheetCounter];
                    }

                    // A writer on a part streams new content over it; the Worksheet and SheetData
                    // start elements opened here must be ended in reverse order before Close, or
                    // the part is left as malformed XML.
                    OpenXmlWriter Writer = OpenXmlWriter.Create(worksheetPart);
                    Writer.WriteStartElement(new Worksheet());
                    Writer.WriteStartElement(new SheetData());
                    // Writes the header rows before the column-name row, but only on the first
                    // export by this instance.
                    InitProductInformation(worksheetPart, Writer);
                    
                    // Column-name row; like the data rows, every cell is typed String with the
                    // text in a CellValue.
                    var x = new Row();
                    Writer.WriteStartElement(x);
                    foreach (DataColumn column in InputTable.Columns)
                    {
                        Cell cell = new Cell();
                        cell.DataType = CellValues.String;
                        CellValue t = new CellValue();
                        t.Text = column.ColumnName;
                        cell.Append(t);
                        Writer.WriteElement(cell);
                    }
                    Writer.WriteEndElement(); // Row 
                    // Each value goes through ToString, so numbers and dates are stored as text
                    // and DBNull becomes an empty string.
                    foreach (DataRow row in InputTable.Rows)
                    {
                         x = new Row();
                        Writer.WriteStartElement(x);
                        foreach (DataColumn column in InputTable.Columns)
                        {

                        Cell cell = new Cell();
                        cell.DataType = CellValues.String;
                        CellValue t = new CellValue();
                        t.Text = row[column].ToString();
                        cell.Append(t);
                        Writer.WriteElement(cell);
                        }
                    Writer.WriteEndElement(); // Row 


                        // Counts data rows on the current sheet only. Example with limit 1000 and
                        // 2500 rows over three parts: sheet one gets the header block, the column
                        // names and rows 1 to 1000, sheet two rows 1001 to 2000, and sheet three
                        // rows 2001 to 2500. The column names are not repeated on later sheets.
                        Counter = Counter + 1;
                        if (Counter >= ExportLimitPerPage)
                        {
                            string id = workbookPart.GetIdOfPart(worksheetPart);
                            SheetCounter = SheetCounter + 1;

                            // Moves on only while another worksheet part exists. With 2500 rows
                            // and only two parts, SheetCounter reaches 2 after row 2000, 2 is not
                            // less than 2, and rows 2001 to 2500 are not written.
                            if (SheetCounter > 0 & Worksheets.Count > SheetCounter)
                            {
                                Counter = 0;
                                worksheetPart = Worksheets[(int)SheetCounter];
                                // Closes SheetData and Worksheet on the finished part before its
                                // writer is closed, so that part stays well-formed before a fresh
                                // writer starts on the next part.
                                Writer.WriteEndElement(); // Sheet Data
                                Writer.WriteEndElement(); // Worksheet
                                Writer.Close();
                                Writer = OpenXmlWriter.Create(worksheetPart);
                                Writer.WriteStartElement(new Worksheet());
                                Writer.WriteStartElement(new SheetData());


                            }
                            else
                            {
                                mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, "Exiting since there are no more sheets to fill data");
                                // Leaves the row loop with the current writer still open; the end
                                // elements after the loop close it.
                                break;
                            }

                        }
                    }
                    // Ends SheetData and then Worksheet on whichever part is current, whether the
                    // loop finished or broke out.
                    Writer.WriteEndElement();
                    Writer.WriteEndElement();
                    Writer.Close();
                }

            }
            catch (Exception ex)
            {
                // Loads the exception into the Visual Basic Err object so Information.Err()
                // reports its number and description to the log, then clears it.
                ProjectData.SetProjectError(ex);
                mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, "CreateSpreadsheetWorkbook");
                ProjectData.ClearProjectError();
            }
        }

        /// <summary>
        /// Creates the spreadsheet workbook.
        /// </summary>
        /// <param name="filepath">The filepath.</param>
        public void CreateSpreadsheetWorkbook(string filepath)
        {
            Sheet Sheet;
            Sheets Sheets;
            SpreadsheetDocument Docx;
            WorkbookPart WorkbookPart;
            WorksheetPart WorksheetPart;
            try
            {
                // ''create spreadSheetdocument instance
                Docx = SpreadsheetDocument.Create(filepath, SpreadsheetDocumentType.Workbook);

                // ''create the workbookpart
                WorkbookPart = Docx.AddWorkbookPart();
                // A new workbook with no Sheets element yet; one is appended below.
                WorkbookPart.Workbook = new Workbook();

                // ''add a worksheetpart to the workbook
                WorksheetPart = WorkbookPart.AddNewPart<WorksheetPart>();
                // The single worksheet part starts with an empty SheetData, ready for
                // ExportContentsToExcel to overwrite.
                WorksheetPart.Worksheet = new Worksheet(new SheetData());

                // ''add the sheets object to the workbook which is responsible
                // ''for tracking the sheet objects for the workbook
                Sheets = Docx.WorkbookPart.Workbook.AppendChild(new Sheets());

                // ''create a new sheet
                Sheet = new Sheet();
                // The relationship id is what links this Sheets entry to the worksheet part.
                Sheet.Id = Docx.WorkbookPart.GetIdOfPart(WorksheetPart);
                Sheet.SheetId = 1;
                // The name is built from the relationship id string, not from SheetId, unlike
                // InsertWorksheet, which uses the numeric sheet id.
                Sheet.Name = "Sheet" + Sheet.Id.ToString();

                // ''add the new sheet to the Sheets collection
                Sheets.Append(new OpenXmlElement[] { Sheet });

                // ''save the workbook and close the document
                WorkbookPart.Workbook.Save();
                // Closing saves the package and releases the file so it can be reopened for
                // export.
                Docx.Close();

            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, "CreateSpreadsheetWorkbook");
                ProjectData.ClearProjectError();
            }
        }
        /// <summary>
        /// Inserts the worksheet.
        /// </summary>
        /// <param name="docName">The doc name.</param>
        public void InsertWorksheet(string docName)
        {
            try
            {
                // 'Open the document for editing.
                using (var spreadSheetDocument = SpreadsheetDocument.Open(docName, true))
                {
                    //'Add a new worksheet part to the document.
                    WorksheetPart newWorksheetPart = spreadSheetDocument.WorkbookPart.AddNewPart<WorksheetPart>();
                    newWorksheetPart.Worksheet = new Worksheet(new SheetData());
                    newWorksheetPart.Worksheet.Save();
                    // Expects the Sheets element that CreateSpreadsheetWorkbook adds to the
                    // workbook.
                    Sheets sheets = spreadSheetDocument.WorkbookPart.Workbook.GetFirstChild<Sheets>();
                    string relationshipId = spreadSheetDocument.WorkbookPart.GetIdOfPart(newWorksheetPart);

                    //'Get a unique ID for the new sheet.
                    uint sheetId = 1;
                    // Picks one more than the largest existing SheetId, so ids stay unique even
                    // with gaps: ids 1 and 3 give 4, and an empty Sheets element gives 1.
                    if (sheets.Elements<Sheet>().Count() > 0)
                    {
                        sheetId = sheets.Elements<Sheet>().Max(s => s.SheetId.Value) + 1;
                    }

                    // The name follows the numeric id, for example Sheet4.
                    string sheetName = "Sheet" + Conversions.ToString(sheetId);
                    // 'Append the new worksheet and associate it with the workbook.
                    Sheet sheet = new Sheet();
                    sheet.Id = relationshipId;
                    sheet.SheetId = sheetId;
                    sheet.Name = sheetName;
                    sheets.Append(new OpenXmlElement[] { sheet });
                    // Saves the workbook part so the new Sheets entry is kept; disposing the
                    // document then saves the package.
                    spreadSheetDocument.WorkbookPart.Workbook.Save();
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, "InsertWorksheet");
                ProjectData.ClearProjectError();
            }
        }

        //FOr writing the headers 
        public void InitProductInformation(WorksheetPart sheetpart, OpenXmlWriter Writer)
        {
            try
            {
                // Once the flag is true, later calls write nothing, so across several sheets or
                // exports by one instance only the first sheet written gets the header.
                if (!IsProductInfoInitialized)
                {
                    // Four rows follow: ProductHeader, a dash rule, the report name and an empty
                    // row. They land wherever the writer is, so this must run right after
                    // SheetData is started and before any other row.
                    var x = new Row();
                    Writer.WriteStartElement(x);
                    Cell cell = new Cell();
                    cell.DataType = CellValues.String;
                    CellValue t = new CellValue();
                    t.Text = ProductHeader;
                    cell.Append(t);
                    Writer.WriteElement(cell);
                    Writer.WriteEndElement(); // Row 

                    x = new Row();
                    Writer.WriteStartElement(x);
                    cell = new Cell();
                    cell.DataType = CellValues.String;
                    t = new CellValue();
                    t.Text = "-----------------------------------------------------------";
                    cell.Append(t);
                    Writer.WriteElement(cell);
                    Writer.WriteEndElement(); // Row 


                    x = new Row();
                    Writer.WriteStartElement(x);
                    cell = new Cell();
                    cell.DataType = CellValues.String;
                    t = new CellValue();
                    t.Text = "Report Name: " + ReportName;
                    cell.Append(t);
                    Writer.WriteElement(cell);
                    Writer.WriteEndElement(); // Row 



                    // An empty row that separates the header block from the column names.
                    x = new Row();
                    Writer.WriteStartElement(x);
                        Writer.WriteEndElement(); // Row 
                        // Set only after all four rows are written; if an exception occurs
                        // earlier, the flag stays false and the next call writes the header again.
                        IsProductInfoInitialized = true;
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, "InitProductInformation");
                ProjectData.ClearProjectError();
            }
        }

        /// <summary>
        /// Overwrites every worksheet part with rowCount rows of columnCount cells, each cell
        /// holding its own column index. For example, rowCount 2 and columnCount 3 give two rows
        /// reading 0, 1, 2.
        /// </summary>
        private void WriteRandomValuesSAX(string filePath, int rowCount, int columnCount, params string[] values)
        {
            //'Writes numbered cells into every worksheet of the document while keeping memory
            //'usage to a minimum by using the OpenXmlWriter.

            try
            {
                using (var spreadSheetDocument = SpreadsheetDocument.Open(filePath, true))
                {
                    var workbookPart = spreadSheetDocument.WorkbookPart;
                    foreach (WorksheetPart sheetpart in workbookPart.WorksheetParts)
                    {
                        OpenXmlWriter Writer = OpenXmlWriter.Create(sheetpart);
                        Writer.WriteStartElement(new Worksheet());
                        Writer.WriteStartElement(new SheetData());
                        // Because of the one-shot flag, only the first part processed gets the
                        // header rows.
                        InitProductInformation(sheetpart, Writer);

                        for (int i = 0; i <= rowCount - 1; i++)
                        {
                            var x = new Row();
                            Writer.WriteStartElement(x);
                            for (int j = 0; j <= columnCount - 1; j++)
                            {
                                Cell cell = new Cell();
                                cell.DataType = CellValues.InlineString;
                                CellValue t = new CellValue();
                                t.Text = Conversions.ToString(j);
                                cell.Append(t);
                                Writer.WriteElement(cell);
                            }
                            Writer.WriteEndElement(); // Row
                        }
                        Writer.WriteEndElement();
                        Writer.WriteEndElement();
                        //'Good practice to close the OpenXmlWriter!
                        Writer.Close();
                    }
                }
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                mGlob.WriteToLog(Information.Err().Number, Information.Err().Description, MODULE_NAME, "WriteRandomValuesSAX");
                ProjectData.ClearProjectError();
            }
        }
    }
}
