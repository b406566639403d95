# Stand-in for the product's FTP server (a Windows FTP server): Debian's pyftpdlib serving one user,
# with write rights, over the FTP root. MKD of a folder that exists is answered with the Windows
# server's text, the one reply the add-in's MakeDirectory / DoneEvent pass over.
# Usage: ftpserver.py HOST PORT ROOT USER PASSWORD
import sys
from pyftpdlib.authorizers import DummyAuthorizer
from pyftpdlib.handlers import FTPHandler
from pyftpdlib.servers import FTPServer


class Handler(FTPHandler):
    def ftp_MKD(self, path):
        if self.fs.isdir(path):
            self.respond("550 Cannot create a file when that file already exists.")
            return None
        return FTPHandler.ftp_MKD(self, path)


host, port, root, user, password = sys.argv[1:6]
Handler.authorizer = DummyAuthorizer()
Handler.authorizer.add_user(user, password, root, perm="elradfmwMT")
FTPServer((host, int(port)), Handler).serve_forever()
