// Stand-in for the zip component's file abstraction (see the README): a file known by its full
// name that can be deleted or copied into a zip archive.
using System.IO;

namespace Xceed.FileSystem
{
    public abstract class AbstractFile
    {
        public abstract string FullName { get; }

        public abstract bool Exists { get; }

        public string Name => Path.GetFileName(FullName);

        public abstract void Delete();

        /// <summary>
        /// Adds this file to the archive under its name, in place of an entry of that name (the
        /// program always copies with replaceExisting True).
        /// </summary>
        public void CopyTo(Zip.ZipArchive destination, bool replaceExisting) => destination.Add(this);
    }
}
