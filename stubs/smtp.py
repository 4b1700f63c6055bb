# Stand-in for the mail server: Debian's aiosmtpd, run as its own command line runs it (stubs/setup.sh
# starts it on 127.0.0.1:25 with the Mailbox handler, so each message is kept in a Maildir). Mono's
# SmtpClient sends an HTML body unwrapped, so lines past RFC 5321's 1000 characters are taken, as
# mail servers commonly take them.
import aiosmtpd.main
import aiosmtpd.smtp

aiosmtpd.smtp.SMTP.line_length_limit = 1 << 20
aiosmtpd.main.main()
