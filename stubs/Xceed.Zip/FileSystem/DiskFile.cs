// Stand-in for the zip component's disk file (see the README): an AbstractFile on the local disk.
using System.IO;

namespace Xceed.FileSystem
{
    public class DiskFile : AbstractFile
    {
        public DiskFile(string fullName) => FullName = fullName;

        public override string FullName { get; }

        public override bool Exists => File.Exists(FullName);

        public override void Delete() => File.Delete(FullName);
    }
}
