using OfficeOpenXml;
using System.IO;

namespace iCAM.Net.Tools.ClassExcel
{
    /// <summary>
    /// A filled workbook handed to the save callback of an export: the package, the destination
    /// file and the template it was made from.
    /// </summary>
    public class ExcelInfo
    {
        private readonly ExcelPackage package;
        public FileInfo File { get; private set; }
        public FileInfo Template { get; private set; }

        public ExcelInfo(ExcelPackage excelPackage, FileInfo destinationFile, FileInfo templateFile)
        {
            package = excelPackage;
            File = destinationFile;
            Template = templateFile;
        }

        /// <summary>
        /// Author, Title, Subject, Comments, Keywords, Category and Company are workbook
        /// properties; any other name is written as a custom property.
        /// </summary>
        public void SetPropertyExcel(string name, string value)
        {
            OfficeProperties properties = package.Workbook.Properties;
            switch (name)
            {
                case "Author": properties.Author = value; break;
                case "Title": properties.Title = value; break;
                case "Subject": properties.Subject = value; break;
                case "Comments": properties.Comments = value; break;
                case "Keywords": properties.Keywords = value; break;
                case "Category": properties.Category = value; break;
                case "Company": properties.Company = value; break;
                default: properties.SetCustomPropertyValue(name, value); break;
            }
        }

        public void SaveExcel()
        {
            package.Save();
        }

        public void DisposeExcel()
        {
            package.Dispose();
        }
    }
}
