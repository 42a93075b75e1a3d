/*
 * Maps a parameter name to a table name and a column name.
 */
namespace DorsaTor.Models
{
    class ParamColumn
    {
        public int Pk { get; set; }
        public string Parameter { get; set; }
        public string TableName { get; set; }
        public string ColumnName { get; set; }
    }
}
