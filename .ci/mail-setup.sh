#!/usr/bin/env bash
# Mail servers on loopback for the server's e-mail channel (Debian's own): exim4 takes SMTP on
# 127.0.0.1:25 and delivers to local mailboxes, dovecot serves them over POP3 on 127.0.0.1:110.
# Two mailboxes: user mccmail, password mccmail, address mccmail@localhost, and likewise mccfax (a fax
# mailbox). No mail leaves the machine (exim4's Debian default "local delivery only"). Run as root;
# running it again is harmless.
set -euo pipefail
export DEBIAN_FRONTEND=noninteractive
if ! command -v dovecot >/dev/null || ! command -v exim4 >/dev/null; then
  apt-get update -qq
  apt-get install -y -qq dovecot-pop3d exim4-daemon-light >/dev/null
fi
for box in mccmail mccfax; do
  id $box >/dev/null 2>&1 || useradd -m $box
  echo $box:$box | chpasswd
  [ -e /var/mail/$box ] || install -o $box -g mail -m 660 /dev/null /var/mail/$box
done
# POP3 on loopback only, in plain text there (no certificate to trust).
cat > /etc/dovecot/conf.d/99-loopback.conf <<'CONF'
listen = 127.0.0.1
ssl = no
disable_plaintext_auth = no
CONF
if pgrep -x dovecot >/dev/null; then doveadm reload; else dovecot; fi
pgrep -x exim4 >/dev/null || exim4 -bd -q1m
for port in 25 110; do
  for _ in $(seq 50); do (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null && break; sleep 0.2; done
done
