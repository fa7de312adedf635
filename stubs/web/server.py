#!/usr/bin/env python3
"""Stand-in for the HTTPS hosts DWDmarine reads (www.dwd.de, opendata.dwd.de,
www.wetterzentrale.de, updates.example): serves the files under site/<host>/ on
127.0.0.1:443 with Content-Length and Last-Modified from the file's time, 404 otherwise."""
import email.utils, http.server, os, ssl, urllib.parse

HERE = os.path.dirname(os.path.abspath(__file__))
ROOT = os.path.join(HERE, 'site')
TYPES = {'.png': 'image/png', '.html': 'text/html; charset=utf-8', '.exe': 'application/octet-stream'}


class Handler(http.server.BaseHTTPRequestHandler):
    def do_GET(self):
        self.serve(True)

    def do_HEAD(self):
        self.serve(False)

    def serve(self, body):
        host = (self.headers.get('Host') or '').split(':')[0]
        path = urllib.parse.unquote(urllib.parse.urlsplit(self.path).path)
        file = os.path.realpath(os.path.join(ROOT, host, path.lstrip('/')))
        if not file.startswith(ROOT + os.sep) or not os.path.isfile(file):
            self.send_error(404)
            return
        with open(file, 'rb') as f:
            data = f.read()
        self.send_response(200)
        self.send_header('Content-Type', TYPES.get(os.path.splitext(file)[1], 'application/octet-stream'))
        self.send_header('Content-Length', str(len(data)))
        self.send_header('Last-Modified', email.utils.formatdate(os.path.getmtime(file), usegmt=True))
        self.end_headers()
        if body:
            self.wfile.write(data)

    def log_message(self, *args):
        pass


server = http.server.ThreadingHTTPServer(('127.0.0.1', 443), Handler)
context = ssl.SSLContext(ssl.PROTOCOL_TLS_SERVER)
context.load_cert_chain(os.path.join(HERE, 'certs', 'server.crt'), os.path.join(HERE, 'certs', 'server.key'))
server.socket = context.wrap_socket(server.socket, server_side=True)
server.serve_forever()
