// Stand-in, not the real service: the records of the local SEFAZ replacement (notes, MDF-e and NFS-e it
// authorised with their protocol and events, inutilised ranges, the protocol and NFS-e counters), one
// XML file each in the data folder, so they outlive a restart.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace SefazLocal
{
    internal sealed class Store
    {
        private readonly object _lock = new object();
        private readonly string _nfe;
        private readonly string _inut;
        private readonly string _mdfe;
        private readonly string _nfse;
        private readonly string _pasta;
        private readonly string _seq;

        public Store(string pasta)
        {
            _nfe = Path.Combine(pasta, "nfe");
            _inut = Path.Combine(pasta, "inut");
            _mdfe = Path.Combine(pasta, "mdfe");
            _nfse = Path.Combine(pasta, "nfse");
            _pasta = pasta;
            _seq = Path.Combine(pasta, "protocolo.txt");
            Directory.CreateDirectory(_nfe);
            Directory.CreateDirectory(_inut);
            Directory.CreateDirectory(_mdfe);
            Directory.CreateDirectory(_nfse);
        }

        public object Trava => _lock;

        /// <summary>The record of a note: registro{NFe, protNFe, eventos{procEventoNFe...}}; null when unknown.</summary>
        public XElement Nota(string chave)
        {
            string arq = Path.Combine(_nfe, chave + ".xml");
            return File.Exists(arq) ? XElement.Load(arq) : null;
        }

        public IEnumerable<XElement> Notas()
        {
            return Directory.GetFiles(_nfe, "*.xml").Select(f => XElement.Load(f));
        }

        public void Grava(string chave, XElement registro)
        {
            registro.Save(Path.Combine(_nfe, chave + ".xml"));
        }

        public IEnumerable<XElement> Inutilizacoes()
        {
            return Directory.GetFiles(_inut, "*.xml").Select(f => XElement.Load(f));
        }

        public void GravaInutilizacao(string nome, XElement registro)
        {
            registro.Save(Path.Combine(_inut, nome + ".xml"));
        }

        /// <summary>The record of a MDF-e: registro{MDFe, protMDFe, eventos{procEventoMDFe...}}; null when unknown.</summary>
        public XElement Mdfe(string chave)
        {
            string arq = Path.Combine(_mdfe, chave + ".xml");
            return File.Exists(arq) ? XElement.Load(arq) : null;
        }

        public IEnumerable<XElement> Mdfes()
        {
            return Directory.GetFiles(_mdfe, "*.xml").Select(f => XElement.Load(f));
        }

        public void GravaMdfe(string chave, XElement registro)
        {
            registro.Save(Path.Combine(_mdfe, chave + ".xml"));
        }

        /// <summary>The record of a NFS-e: registro{NFSe, eventos{evento...}}; null when unknown.</summary>
        public XElement Nfse(string chave)
        {
            string arq = Path.Combine(_nfse, chave + ".xml");
            return File.Exists(arq) ? XElement.Load(arq) : null;
        }

        public IEnumerable<XElement> Nfses()
        {
            return Directory.GetFiles(_nfse, "*.xml").Select(f => XElement.Load(f));
        }

        public void GravaNfse(string chave, XElement registro)
        {
            registro.Save(Path.Combine(_nfse, chave + ".xml"));
        }

        /// <summary>Next number of the counter kept in the named file of the data folder (1 first).</summary>
        public long Sequencia(string nome)
        {
            string arq = Path.Combine(_pasta, nome);
            long n = File.Exists(arq) ? long.Parse(File.ReadAllText(arq).Trim()) + 1 : 1;
            File.WriteAllText(arq, n.ToString());
            return n;
        }

        /// <summary>Next protocol number: 1 + cUF + year (2) + a 10-digit sequence.</summary>
        public string Protocolo(string cUF)
        {
            long n = File.Exists(_seq) ? long.Parse(File.ReadAllText(_seq).Trim()) : 0;
            n++;
            File.WriteAllText(_seq, n.ToString());
            return "1" + (cUF ?? "").PadLeft(2, '0') + DateTime.Now.ToString("yy") + n.ToString("D10");
        }
    }
}
