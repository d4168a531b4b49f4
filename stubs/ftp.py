#!/usr/bin/python3
# Stand-in for the FTP servers that the code talks to: the patch server that Patcher downloads
# from, and a user's own server that FTP Sig uploads to (a setting, pointed at this machine).
# usage: ftp.py PATCH_FOLDER UPLOAD_USER UPLOAD_PASSWORD UPLOAD_FOLDER
# Downloads are slowed to 256 KB/s, so that a patch's download can be cancelled by hand.
import sys
from pyftpdlib.authorizers import DummyAuthorizer
from pyftpdlib.handlers import FTPHandler, ThrottledDTPHandler
from pyftpdlib.servers import FTPServer

patches, user, password, upload = sys.argv[1:5]
authorizer = DummyAuthorizer()
authorizer.add_user('anonymous@patchserver.example', '', patches, perm='elr')
authorizer.add_user(user, password, upload, perm='elradfmw')
ThrottledDTPHandler.write_limit = 256 * 1024
FTPHandler.dtp_handler = ThrottledDTPHandler
FTPHandler.authorizer = authorizer
FTPServer(('127.0.0.1', 21), FTPHandler).serve_forever()
