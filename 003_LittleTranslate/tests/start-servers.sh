#!/usr/bin/env bash
# Starts the mail servers 003's tests send to and receive from, on 127.0.0.1, sharing one Maildir:
# python3-aiosmtpd (SMTP, port 10025) stores what it receives, dovecot (POP3, port 10110, user
# "test", password "secret") serves it. Servers that already run are left as they are.
set -u
dir=/tmp/littletranslate-mail
smtp_port=10025
pop3_port=10110
up() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }

mkdir -p "$dir/Maildir/new" "$dir/Maildir/cur" "$dir/Maildir/tmp" "$dir/run" "$dir/state"
chmod 755 "$dir"
chmod -R a+rwX "$dir/Maildir"

if ! up $smtp_port; then
  setsid /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:$smtp_port -c aiosmtpd.handlers.Mailbox "$dir/Maildir" \
    </dev/null >"$dir/smtp.log" 2>&1 &
fi

if ! up $pop3_port; then
  echo 'test:{PLAIN}secret' >"$dir/passwd"
  cat >"$dir/dovecot.conf" <<CONF
protocols = pop3
listen = 127.0.0.1
base_dir = $dir/run
state_dir = $dir/state
log_path = $dir/dovecot.log
ssl = no
disable_plaintext_auth = no
auth_mechanisms = plain login
first_valid_uid = 1
passdb {
  driver = passwd-file
  args = $dir/passwd
}
userdb {
  driver = static
  args = uid=mail gid=mail home=$dir
}
mail_location = maildir:$dir/Maildir
service pop3-login {
  inet_listener pop3 {
    port = $pop3_port
  }
}
CONF
  dovecot -c "$dir/dovecot.conf" </dev/null >/dev/null 2>&1
fi

for _ in $(seq 50); do
  up $smtp_port && up $pop3_port && exit 0
  sleep 0.2
done
echo "mail servers did not start (see $dir/smtp.log, $dir/dovecot.log)"
exit 1
