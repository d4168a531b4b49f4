#!/usr/bin/python3
# Stand-in for the web sites that 2142SigGen talks to: its home site, the stats site and the
# feedback form (their host names point at this machine through stubs/hosts).
# usage: web.py [FOLDER] [LOG]
# GET http://HOST/PATH?QUERY answers with FOLDER/HOST/PATH?QUERY where that file exists, else
# FOLDER/HOST/PATH, else 404. Each request line, query included, is appended to LOG.
import os
import sys
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer

here = os.path.dirname(os.path.abspath(__file__))
folder = os.path.abspath(sys.argv[1] if len(sys.argv) > 1 else os.path.join(here, 'www'))
log = sys.argv[2] if len(sys.argv) > 2 else '/tmp/2142sg-web.log'


class Handler(BaseHTTPRequestHandler):
    def do_GET(self):
        with open(log, 'a') as f:
            f.write(self.requestline + '\n')
        host = self.headers.get('Host', '').split(':')[0].lower()
        wanted = os.path.normpath(os.path.join(folder, host, self.path.lstrip('/')))
        for name in (wanted, wanted.split('?')[0]):
            if name.startswith(folder + os.sep) and os.path.isfile(name):
                with open(name, 'rb') as f:
                    body = f.read()
                self.send_response(200)
                self.send_header('Content-Length', str(len(body)))
                self.end_headers()
                self.wfile.write(body)
                return
        self.send_error(404)


ThreadingHTTPServer(('127.0.0.1', 80), Handler).serve_forever()
