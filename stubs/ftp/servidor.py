# Stand-in for the update server of ObmeFen and Painel (FTP with explicit TLS): Debian's pyftpdlib
# serving, read-only, the folder that stubs/ftp/conteudo made. Started by stubs/ftp/start.
# Arguments: folder, certificate, key.
import sys

from pyftpdlib.authorizers import DummyAuthorizer
from pyftpdlib.handlers import TLS_FTPHandler
from pyftpdlib.servers import FTPServer

pasta, certificado, chave = sys.argv[1:4]

autorizador = DummyAuthorizer()
# ObmeFen's Modulo_FTP and Painel's Modulo_FTP
autorizador.add_user("<USUARIO_FTP>", "<SENHA_FTP>", pasta, perm="elr")
autorizador.add_user("USUARIO_FTP", "SENHA_FTP", pasta, perm="elr")

TLS_FTPHandler.certfile = certificado
TLS_FTPHandler.keyfile = chave
TLS_FTPHandler.authorizer = autorizador
TLS_FTPHandler.passive_ports = range(50000, 50200)

FTPServer(("127.0.0.1", 21), TLS_FTPHandler).serve_forever()
