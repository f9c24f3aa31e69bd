// Stand-in for the Boleto.Net library (namespace BoletoNet), which is not served here.
// Written from the calls in Cytanex.NFE/BoletosBancario.vb (GeraBoletoCaixa, RecuperaContaBncaria,
// RecuperaSacado, RecuperaEnderecoCLiente, RecuperaInstrucao, GeraLayoutBoletoCaixa); it holds only those
// members. It does the real work for the Caixa (104, SIGCB) slip: barcode number, digitable line and the
// barcode image (drawn by ZXing.Net as Interleaved 2 of 5).
using System;
using System.Collections.Generic;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;

namespace BoletoNet
{
    public class Endereco
    {
        public string Bairro { get; set; } = "";
        public string CEP { get; set; } = "";
        public string Cidade { get; set; } = "";
        public string Complemento { get; set; } = "";
        public string Email { get; set; } = "";
        public string End { get; set; } = "";
        public string Logradouro { get; set; } = "";
        public string Numero { get; set; } = "";
        public string UF { get; set; } = "";
    }

    public class ContaBancaria
    {
        public string Agencia { get; set; } = "";
        public string DigitoAgencia { get; set; } = "";
        public string Conta { get; set; } = "";
        public string OperacaConta { get; set; } = "";
    }

    public class Cedente
    {
        public string Codigo { get; set; } = "";
        public string Nome { get; set; } = "";
        public string CPFCNPJ { get; set; } = "";
        public int Convenio { get; set; }
        public int DigitoCedente { get; set; }
        public ContaBancaria ContaBancaria { get; set; } = new ContaBancaria();
        /// <summary>The callers keep the beneficiary's address as one printed line.</summary>
        public string Endereco { get; set; } = "";
    }

    public class Sacado
    {
        public string CPFCNPJ { get; set; } = "";
        public string Nome { get; set; } = "";
        public Endereco Endereco { get; set; } = new Endereco();
    }

    public interface IInstrucao
    {
        int Codigo { get; set; }
        string Descricao { get; set; }
        int QuantidadeDias { get; set; }
    }

    public class Instrucao : IInstrucao
    {
        public Instrucao(int codigoBanco) { CodigoBanco = codigoBanco; }
        public int CodigoBanco { get; }
        public int Codigo { get; set; }
        public string Descricao { get; set; } = "";
        public int QuantidadeDias { get; set; }
    }

    public class Instrucao_Itau : IInstrucao
    {
        public Instrucao_Itau(int codigo, int percentual) { Codigo = codigo; Percentual = percentual; }
        public int Codigo { get; set; }
        public int Percentual { get; set; }
        public string Descricao { get; set; } = "";
        public int QuantidadeDias { get; set; }
    }

    public class EspecieDocumento_Caixa
    {
        public string Codigo { get; set; } = "";
        public string Sigla { get; set; } = "";
    }

    public class CodigoBarra
    {
        /// <summary>The 44 digits of the barcode.</summary>
        public string Codigo { get; set; } = "";
        /// <summary>The 47 digits of the digitable line, in its printed groups.</summary>
        public string LinhaDigitavel { get; set; } = "";
    }

    public class Boleto
    {
        public Boleto() { }

        public Boleto(decimal valorBoleto, string carteira, string nossoNumero, Cedente cedente)
        {
            ValorBoleto = valorBoleto;
            Carteira = carteira;
            NossoNumero = nossoNumero;
            Cedente = cedente;
        }

        public string Carteira { get; set; } = "";
        public Cedente Cedente { get; set; }
        public Sacado Sacado { get; set; } = new Sacado();
        public DateTime DataDocumento { get; set; } = DateTime.Today;
        public DateTime DataProcessamento { get; set; } = DateTime.Today;
        public DateTime DataVencimento { get; set; }
        public DateTime DataMulta { get; set; }
        public EspecieDocumento_Caixa EspecieDocumento { get; set; } = new EspecieDocumento_Caixa();
        public string NossoNumero { get; set; } = "";
        public string NumeroDocumento { get; set; } = "";
        public string TipoRemesa { get; set; } = "";
        public decimal ValorBoleto { get; set; }
        public decimal ValorMulta { get; set; }
        public List<IInstrucao> Instrucoes { get; } = new List<IInstrucao>();
        public string LocalPagamento { get; set; } = "";
        public string Especie { get; set; } = "R$";
        public string Aceite { get; set; } = "N";
        public CodigoBarra CodigoBarra { get; } = new CodigoBarra();

        /// <summary>Bank code, handed in by BoletoBancario when the slip is attached to it.</summary>
        internal int CodigoBanco { get; set; }

        /// <summary>Checks the slip and computes its barcode number and digitable line.</summary>
        public void Valida()
        {
            if (Cedente == null) throw new Exception("Cedente não informado.");
            // Only the Caixa bank code 104 is handled here, and any other code throws. Boleto.Net
            // computes slips for many banks.
            if (CodigoBanco != 104) throw new NotSupportedException("Banco " + CodigoBanco + " não suportado.");
            string codigoCedente = SoDigitos(Cedente.Codigo);
            if (codigoCedente.Length == 0 || codigoCedente.TrimStart('0').Length > 6)
                throw new Exception("Código do beneficiário deve ter até 6 dígitos.");
            string nosso = SoDigitos(NossoNumero);
            if (nosso.Length == 0 || nosso.Length > 15) throw new Exception("Nosso número deve ter até 15 dígitos.");
            string carteira = SoDigitos(Carteira).PadLeft(2, '0');
            if (carteira.Length != 2) throw new Exception("Carteira inválida: " + Carteira);

            // SIGCB: the 17-digit nosso número is the carteira (type of collection + issuer) and 15 digits.
            string nosso17 = carteira + nosso.PadLeft(15, '0');
            string campoLivre = codigoCedente.TrimStart('0').PadLeft(6, '0')
                                + (Cedente.DigitoCedente % 10)
                                + nosso17.Substring(2, 3) + nosso17[0]
                                + nosso17.Substring(5, 3) + nosso17[1]
                                + nosso17.Substring(8, 9);
            campoLivre += DvCampoLivre(campoLivre);

            string banco = CodigoBanco.ToString("000");
            string fator = FatorVencimento(DataVencimento).ToString("0000");
            string valor = ((long)Math.Round(ValorBoleto * 100m, 0, MidpointRounding.AwayFromZero)).ToString("0000000000");
            string semDv = banco + "9" + fator + valor + campoLivre;
            string codigo = semDv.Substring(0, 4) + DvGeral(semDv) + semDv.Substring(4);
            CodigoBarra.Codigo = codigo;

            string c1 = banco + "9" + campoLivre.Substring(0, 5);
            string c2 = campoLivre.Substring(5, 10);
            string c3 = campoLivre.Substring(15, 10);
            c1 += Modulo10(c1);
            c2 += Modulo10(c2);
            c3 += Modulo10(c3);
            CodigoBarra.LinhaDigitavel = c1.Substring(0, 5) + "." + c1.Substring(5) + " "
                                       + c2.Substring(0, 5) + "." + c2.Substring(5) + " "
                                       + c3.Substring(0, 5) + "." + c3.Substring(5) + " "
                                       + codigo[4] + " " + codigo.Substring(5, 14);
        }

        internal static string SoDigitos(string s) => new string((s ?? "").Where(char.IsDigit).ToArray());

        /// <summary>Days from 07/10/1997; after 9999 (21/02/2025) the count starts again at 1000.</summary>
        internal static int FatorVencimento(DateTime vencimento)
        {
            int dias = (vencimento.Date - new DateTime(1997, 10, 7)).Days;
            if (dias < 1000) return dias < 0 ? 0 : dias;
            return (dias - 1000) % 9000 + 1000;
        }

        /// <summary>Modulo 10, weights 2,1,2,1... from the right, digits of each product summed.</summary>
        internal static int Modulo10(string numero)
        {
            int soma = 0, peso = 2;
            for (int i = numero.Length - 1; i >= 0; i--)
            {
                int p = (numero[i] - '0') * peso;
                soma += p / 10 + p % 10;
                peso = peso == 2 ? 1 : 2;
            }
            int resto = soma % 10;
            return resto == 0 ? 0 : 10 - resto;
        }

        /// <summary>Modulo 11, weights 2 to 9 from the right; returns 11 minus the remainder.</summary>
        private static int Modulo11(string numero)
        {
            int soma = 0, peso = 2;
            for (int i = numero.Length - 1; i >= 0; i--)
            {
                soma += (numero[i] - '0') * peso;
                peso = peso == 9 ? 2 : peso + 1;
            }
            return 11 - soma % 11;
        }

        private static int DvCampoLivre(string campo)
        {
            int dv = Modulo11(campo);
            return dv > 9 ? 0 : dv;
        }

        private static int DvGeral(string semDv)
        {
            int dv = Modulo11(semDv);
            return (dv == 0 || dv > 9) ? 1 : dv;
        }
    }

    public class BoletoBancario
    {
        private Boleto _boleto;

        public int CodigoBanco { get; set; }
        public bool OcultarInstrucoes { get; set; }

        public Boleto Boleto
        {
            get => _boleto;
            set
            {
                _boleto = value;
                if (_boleto != null) _boleto.CodigoBanco = CodigoBanco;
            }
        }

        public Cedente Cedente => _boleto?.Cedente;

        /// <summary>
        /// Draws the barcode of the validated slip (Interleaved 2 of 5) into Barras/&lt;code&gt;.png beside the
        /// program and returns that path.
        /// </summary>
        public string GeraImagemBarra()
        {
            string codigo = _boleto.CodigoBarra.Codigo;
            string pasta = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Barras");
            Directory.CreateDirectory(pasta);
            string arquivo = Path.Combine(pasta, codigo + ".png");
            var writer = new ZXing.BarcodeWriter
            {
                Format = ZXing.BarcodeFormat.ITF,
                Options = new ZXing.Common.EncodingOptions { Width = 1000, Height = 200, PureBarcode = true, Margin = 0 }
            };
            using (var imagem = writer.Write(codigo))
            {
                imagem.Save(arquivo, ImageFormat.Png);
            }
            return arquivo;
        }
    }
}
