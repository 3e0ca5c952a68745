/*
 * ExcelOutput ignores its connection and always returns true, and both Dispose methods are empty.
 */
using System;
using System.Windows.Forms;
using System.Data.OleDb;



namespace fenroza.Common
{
    public class FileOutputer : IDisposable
    {
        void IDisposable.Dispose()
        {
        }
        public void Dispose()
        {
        }
        public FileOutputer()
        {
        }

        public bool ExcelOutput(OleDbConnection cn)
        {
            return true;            
        }
    }
}
