// Stand-in for OpenNETCF.IO.FileInfo (what frmDiagnostic's IO.FileInfo binds to under Imports OpenNETCF): a file's size on this machine.
namespace OpenNETCF.IO
{
    public class FileInfo
    {
        private readonly System.IO.FileInfo _file;

        public FileInfo(string fileName)
        {
            _file = new System.IO.FileInfo(fileName);
        }

        public long Length { get { return _file.Length; } }
    }
}
