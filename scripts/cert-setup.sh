#!/bin/sh
# Makes a test signing certificate for the company of Tabelas.sql (CNPJ 11222333000181) with
# openssl and stores it the way the program reads it (BeltaRex AdoCertificado / ComunicaoSefaz CertificadoDigital:
# table Certificado, Base64 of a PFX and its password in Senha), so the XML the jobs send is really
# signed. Self-signed, for the local SEFAZ stand-in only. Does nothing when a valid one is stored.
set -e
CNPJ=${NFE_CNPJ:-11222333000181}
SENHA=${NFE_CERT_SENHA:-1234}
DB="mariadb -h 127.0.0.1 -P 3306 -u nfe -pnfe nfe"

n=$($DB -N -e "SELECT COUNT(*) FROM Certificado WHERE CNPJ='$CNPJ' AND Vencimento >= CURDATE() AND Base64 <> ''")
[ "$n" -gt 0 ] && exit 0

T=$(mktemp -d)
trap 'rm -rf "$T"' EXIT
openssl req -x509 -newkey rsa:2048 -nodes -days 365 -subj "/C=BR/O=EMPRESA DE TESTE LTDA/CN=EMPRESA DE TESTE LTDA:$CNPJ" \
    -keyout "$T/key.pem" -out "$T/cert.pem" 2>/dev/null
# 3DES/SHA1 PFX: the encryption Mono's X509Certificate2 reads.
openssl pkcs12 -export -inkey "$T/key.pem" -in "$T/cert.pem" -passout "pass:$SENHA" \
    -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 -out "$T/cert.pfx" 2>/dev/null
B64=$(base64 -w0 "$T/cert.pfx")
THUMB=$(openssl x509 -in "$T/cert.pem" -noout -fingerprint -sha1 | sed 's/.*=//; s/://g')
SERIE=$(openssl x509 -in "$T/cert.pem" -noout -serial | sed 's/.*=//')
FIM=$(date -d "$(openssl x509 -in "$T/cert.pem" -noout -enddate | sed 's/.*=//')" +%Y-%m-%d)

$DB -e "INSERT INTO Certificado (CNPJ,Hora,Nome,Serie,CSC,Token,Senha,Base64,Vencimento,Thumbprint)
 VALUES ('$CNPJ','','EMPRESA DE TESTE LTDA:$CNPJ','$SERIE','','','$SENHA','$B64','$FIM','$THUMB')"
echo "cert-setup: test certificate for $CNPJ stored (valid until $FIM)"
