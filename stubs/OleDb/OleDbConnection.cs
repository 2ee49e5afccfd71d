namespace System.Data.OleDb
{
    public class OleDbConnection { }
}
