"""Launcher of a local FTPS server for the demos' SSL option and their tests, standing in for an
outside FTP server: pyftpdlib's TLS handler (explicit FTPS) on 127.0.0.1, with a self-signed
certificate that openssl makes at start.
Usage: /usr/bin/python3 stubs/ftps_server.py PORT DIRECTORY USER PASSWORD"""
import os
import subprocess
import sys
import tempfile

from pyftpdlib.authorizers import DummyAuthorizer
from pyftpdlib.handlers import TLS_FTPHandler
from pyftpdlib.servers import FTPServer

port, directory, user, password = sys.argv[1:5]
certificate = os.path.join(tempfile.mkdtemp(), 'server.pem')
subprocess.run(['openssl', 'req', '-x509', '-newkey', 'rsa:2048', '-nodes', '-days', '2', '-subj', '/CN=localhost',
                '-keyout', certificate, '-out', certificate], check=True, capture_output=True)
TLS_FTPHandler.certfile = certificate
TLS_FTPHandler.tls_control_required = TLS_FTPHandler.tls_data_required = True
TLS_FTPHandler.authorizer = DummyAuthorizer()
TLS_FTPHandler.authorizer.add_user(user, password, directory, perm='elradfmwMT')
FTPServer(('127.0.0.1', int(port)), TLS_FTPHandler).serve_forever()
