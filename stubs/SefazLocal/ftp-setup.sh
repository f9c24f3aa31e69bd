#!/bin/sh
# Stand-in set-up, not part of the program: the FTP side of the local update service replacement,
# for runs and tests on this machine only. Cytanex.NFE FrmFTPDownload.vb:28,50,58-59 downloads
# ftp://ftp.atualizacao.example:21/Atualizacao/<version>.zip (SIZE, then RETR) with the user and
# password of the program's ini ([AtualizacaoFTP] in Nfe_Net/Nfe_Net.ini), the same as below.
# This script serves the versions folder (the one SefazLocal --versions reads)
# as /Atualizacao with Debian's vsftpd on 127.0.0.1:21, read only, to that one user, a virtual user
# of this server only (a password file read by pam_pwdfile, mapped to the "ftp" account; no system
# login is made), and points ftp.atualizacao.example at 127.0.0.1 in /etc/hosts.
# Installs vsftpd and libpam-pwdfile when missing; (re)starts its vsftpd when the settings changed
# or it is not running. Run as root.
# Usage: stubs/SefazLocal/ftp-setup.sh [VERSIONS_DIR]   (default stubs/SefazLocal/ftp/Atualizacao;
#        the folder must be named Atualizacao, the FTP path the code asks for)
set -e
HERE=$(cd "$(dirname "$0")" && pwd)
VERSOES=${1:-$HERE/ftp/Atualizacao}
HOST=ftp.atualizacao.example
USUARIO='suporte@atualizacao.example'
SENHA='<FTP_PASSWORD>'
CONF=/etc/vsftpd-sefazlocal.conf
SENHAS=/etc/vsftpd-sefazlocal.passwd
PID=/run/vsftpd-sefazlocal.pid

if [ "$(basename "$VERSOES")" != Atualizacao ]; then
    echo "ftp-setup: $VERSOES must be named Atualizacao (the code downloads /Atualizacao/<version>.zip)" >&2
    exit 1
fi
mkdir -p "$VERSOES"
RAIZ=$(cd "$(dirname "$VERSOES")" && pwd)

if [ ! -x /usr/sbin/vsftpd ] || ! ls /lib/*/security/pam_pwdfile.so >/dev/null 2>&1; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq vsftpd libpam-pwdfile >/dev/null
fi

grep -q "[[:space:]]$HOST\$" /etc/hosts 2>/dev/null || echo "127.0.0.1 $HOST" >> /etc/hosts

printf 'auth required pam_pwdfile.so pwdfile=%s\naccount required pam_permit.so\n' "$SENHAS" > /etc/pam.d/vsftpd-sefazlocal
printf '%s:%s\n' "$USUARIO" "$(openssl passwd -6 "$SENHA")" > "$SENHAS"
chmod 600 "$SENHAS"
mkdir -p /var/run/vsftpd/empty

WANT="listen=YES
listen_ipv6=NO
listen_address=127.0.0.1
listen_port=21
background=NO
anonymous_enable=NO
local_enable=YES
guest_enable=YES
guest_username=ftp
pam_service_name=vsftpd-sefazlocal
local_root=$RAIZ
chroot_local_user=YES
write_enable=NO
secure_chroot_dir=/var/run/vsftpd/empty"

# The package's own instance (/etc/vsftpd.conf, all addresses) would hold port 21.
service vsftpd stop >/dev/null 2>&1 || true
if [ ! -f "$CONF" ] || [ "$(cat "$CONF")" != "$WANT" ] || ! kill -0 "$(cat "$PID" 2>/dev/null)" 2>/dev/null; then
    [ -f "$PID" ] && kill "$(cat "$PID")" 2>/dev/null && sleep 1 || true
    printf '%s\n' "$WANT" > "$CONF"
    /usr/sbin/vsftpd "$CONF" >/dev/null 2>&1 &
    echo $! > "$PID"
    sleep 1
fi
echo "ftp-setup: ftp://$HOST/Atualizacao/ serves $VERSOES (vsftpd $CONF)"
