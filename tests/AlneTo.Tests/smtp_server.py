# SMTP server for the tests: aiosmtpd on 127.0.0.1:<port>, AUTH allowed without TLS for the
# given user and password; each message is appended to <file>. Runs until stdin closes.
import sys
from aiosmtpd.controller import Controller
from aiosmtpd.smtp import AuthResult

port, user, password, out = int(sys.argv[1]), sys.argv[2], sys.argv[3], sys.argv[4]


class Handler:
    async def handle_DATA(self, server, session, envelope):
        with open(out, 'ab') as f:
            f.write(envelope.content + b'\n.\n')
        return '250 OK'


def authenticate(server, session, envelope, mechanism, auth_data):
    # handled=False: a refusal is answered 535 by the server itself.
    return AuthResult(success=auth_data.login.decode() == user and auth_data.password.decode() == password, handled=False)


controller = Controller(Handler(), hostname='127.0.0.1', port=port, authenticator=authenticate, auth_require_tls=False)
controller.start()
print('ready', flush=True)
sys.stdin.read()
controller.stop()
