// Stand-in for the Shell32 COM library (namespace Shell32), which only Windows has.
// Written from the calls in Cytanex.NFE/ModAtualizacaoAutomatica.vb (DecompressToDirectory):
// a Folder opened on a .zip file lists its entries, and CopyHere on a Folder opened on a directory
// extracts one of them there (overwriting), through System.IO.Compression.
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;

namespace Shell32
{
    public class Shell
    {
        public Folder NameSpace(object caminho)
        {
            return new Folder(System.Convert.ToString(caminho));
        }
    }

    public class Folder
    {
        private readonly string _caminho;

        internal Folder(string caminho)
        {
            _caminho = caminho;
        }

        /// <summary>The entries of the zip file (files only).</summary>
        public List<FolderItem> Items()
        {
            var itens = new List<FolderItem>();
            using (var zip = ZipFile.OpenRead(_caminho))
            {
                foreach (var entrada in zip.Entries)
                {
                    if (entrada.Name.Length > 0) itens.Add(new FolderItem(_caminho, entrada.FullName, entrada.Name));
                }
            }
            return itens;
        }

        /// <summary>Extracts the item into this folder; the options are the shell's and change nothing here.</summary>
        public void CopyHere(object item, object opcoes)
        {
            var origem = (FolderItem)item;
            using (var zip = ZipFile.OpenRead(origem.Zip))
            {
                zip.GetEntry(origem.Entrada).ExtractToFile(Path.Combine(_caminho, origem.Name), true);
            }
        }
    }

    public class FolderItem
    {
        internal FolderItem(string zip, string entrada, string nome)
        {
            Zip = zip;
            Entrada = entrada;
            Name = nome;
        }

        internal string Zip { get; }
        internal string Entrada { get; }
        public string Name { get; }
    }
}
