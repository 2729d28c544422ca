// Stand-in for the zip component's archive (see the README): a zip file on disk, written by the
// framework's System.IO.Compression; the file is created by the first copy into it.
using Xceed.FileSystem;

namespace Xceed.Zip
{
    public class ZipArchive
    {
        private readonly AbstractFile zipFile;

        public ZipArchive(AbstractFile zipFile) => this.zipFile = zipFile;

        internal void Add(AbstractFile file)
        {
            using (System.IO.Compression.ZipArchive zip = System.IO.Compression.ZipFile.Open(zipFile.FullName, System.IO.Compression.ZipArchiveMode.Update))
            {
                zip.GetEntry(file.Name)?.Delete();
                System.IO.Compression.ZipFileExtensions.CreateEntryFromFile(zip, file.FullName, file.Name);
            }
        }
    }
}
