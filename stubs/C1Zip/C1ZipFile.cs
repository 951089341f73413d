// Stand-in for ComponentOne's zip library (C1.C1Zip), written from the project's calls; it hands
// the work on to System.IO.Compression.
// Members written:
//   C1ZipFile: New(), Open(path), Create(path), Close(), Entries
//   C1ZipEntryCollection: Item(name) (Nothing when absent), Item(index), Add(path),
//     Add(stream, name), Extract(name, destFile), Extract(index, destFile)
//   C1ZipEntry: OpenReader()
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;

namespace C1.C1Zip
{
    public class C1ZipFile
    {
        private FileStream m_objStream;
        private ZipArchive m_objArchive;

        public C1ZipFile()
        {
            Entries = new C1ZipEntryCollection(this);
        }

        public C1ZipEntryCollection Entries { get; }

        internal ZipArchive Archive
        {
            get
            {
                if (m_objArchive == null) throw new InvalidOperationException("No zip file is open.");
                return m_objArchive;
            }
        }

        /// <summary>Opens an existing zip file for reading its entries.</summary>
        public void Open(string fileName)
        {
            Close();
            m_objStream = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.Read);
            m_objArchive = new ZipArchive(m_objStream, ZipArchiveMode.Read);
        }

        /// <summary>Creates (or overwrites) a zip file that entries are then added to.</summary>
        public void Create(string fileName)
        {
            Close();
            m_objStream = new FileStream(fileName, FileMode.Create, FileAccess.ReadWrite);
            m_objArchive = new ZipArchive(m_objStream, ZipArchiveMode.Create);
        }

        /// <summary>Writes out and closes the file; closing a file never opened does nothing.</summary>
        public void Close()
        {
            if (m_objArchive != null) m_objArchive.Dispose();
            if (m_objStream != null) m_objStream.Dispose();
            m_objArchive = null;
            m_objStream = null;
        }
    }

    public class C1ZipEntryCollection
    {
        private readonly C1ZipFile m_objOwner;

        internal C1ZipEntryCollection(C1ZipFile owner)
        {
            m_objOwner = owner;
        }

        public C1ZipEntry this[string name]
        {
            get
            {
                foreach (ZipArchiveEntry e in m_objOwner.Archive.Entries)
                    if (string.Equals(e.FullName, name, StringComparison.OrdinalIgnoreCase)) return new C1ZipEntry(e);
                return null;
            }
        }

        public C1ZipEntry this[int index] => new C1ZipEntry(m_objOwner.Archive.Entries[index]);

        /// <summary>Adds a file under its own name (no folder).</summary>
        public void Add(string fileName)
        {
            using (FileStream s = File.OpenRead(fileName))
                Add(s, Path.GetFileName(fileName));
        }

        /// <summary>Adds the rest of the stream, from its current position, as entry entryName.</summary>
        public void Add(Stream stream, string entryName)
        {
            ZipArchiveEntry e = m_objOwner.Archive.CreateEntry(entryName, CompressionLevel.Optimal);
            using (Stream w = e.Open())
                stream.CopyTo(w);
        }

        public void Extract(string name, string destFileName)
        {
            C1ZipEntry e = this[name];
            if (e == null) throw new FileNotFoundException("Entry not found in zip file.", name);
            e.ExtractTo(destFileName);
        }

        public void Extract(int index, string destFileName)
        {
            this[index].ExtractTo(destFileName);
        }
    }

    public class C1ZipEntry
    {
        private readonly ZipArchiveEntry m_objEntry;

        internal C1ZipEntry(ZipArchiveEntry entry)
        {
            m_objEntry = entry;
        }

        /// <summary>The entry's uncompressed bytes, as a memory stream that outlives the zip file.</summary>
        public Stream OpenReader()
        {
            MemoryStream ms = new MemoryStream();
            using (Stream r = m_objEntry.Open())
                r.CopyTo(ms);
            ms.Position = 0;
            return ms;
        }

        internal void ExtractTo(string destFileName)
        {
            using (Stream r = m_objEntry.Open())
            using (FileStream w = new FileStream(destFileName, FileMode.Create, FileAccess.Write))
                r.CopyTo(w);
        }
    }
}
