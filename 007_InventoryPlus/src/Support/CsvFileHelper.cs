using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using CsvHelper;
using CsvHelper.Configuration;

/// <summary>Reads the rows of an import file (purchase / sales import): one object per line, columns by header name.</summary>
public class CsvFileHelper
{
    public Task<List<T>> ReadCsvFile<T>(string filePath, string delimiter) => Task.Run(() =>
    {
        var config = new CsvConfiguration(CultureInfo.InvariantCulture)
        {
            Delimiter = delimiter,
            HeaderValidated = null,
            MissingFieldFound = null,
            // a row holds the line's own columns: the entities it refers to (a line's header, its item) are no columns
            IgnoreReferences = true,
        };
        using (var reader = new StreamReader(filePath))
        using (var csv = new CsvReader(reader, config))
            return csv.GetRecords<T>().ToList();
    });
}
