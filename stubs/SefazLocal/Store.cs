// Stand-in, not the real service: the records of the local SEFAZ replacement (notes and MDF-e it
// authorised with their protocol and events, inutilised ranges, the protocol counter), one XML file
// each in the data folder, so they outlive a restart.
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
        private readonly string _seq;

        public Store(string pasta)
        {
            _nfe = Path.Combine(pasta, "nfe");
            _inut = Path.Combine(pasta, "inut");
            _mdfe = Path.Combine(pasta, "mdfe");
            _seq = Path.Combine(pasta, "protocolo.txt");
            Directory.CreateDirectory(_nfe);
            Directory.CreateDirectory(_inut);
            Directory.CreateDirectory(_mdfe);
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
