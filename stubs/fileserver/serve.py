#!/usr/bin/env python3
# Loopback file server for the tests and tries of 011_GalbeVel: stands in for the web servers the code downloads
# from (the USGS tile store the elevation service names, downloads.example, storage.example). Call:
# serve.py <folder> <port> [tls]. Serves the files of <folder> on 127.0.0.1:<port>, GET by path (the query is
# ignored); with "tls" over https, with a self-signed certificate that openssl makes at start.
import http.server, ssl, subprocess, sys, tempfile

folder, port = sys.argv[1], int(sys.argv[2])
handler = lambda *a, **k: http.server.SimpleHTTPRequestHandler(*a, directory=folder, **k)
httpd = http.server.ThreadingHTTPServer(("127.0.0.1", port), handler)
if "tls" in sys.argv[3:]:
    d = tempfile.mkdtemp()
    subprocess.run(["openssl", "req", "-x509", "-newkey", "rsa:2048", "-nodes", "-subj", "/CN=127.0.0.1", "-days", "1",
                    "-keyout", d + "/key.pem", "-out", d + "/cert.pem"], check=True, capture_output=True)
    ctx = ssl.SSLContext(ssl.PROTOCOL_TLS_SERVER)
    ctx.load_cert_chain(d + "/cert.pem", d + "/key.pem")
    httpd.socket = ctx.wrap_socket(httpd.socket, server_side=True)
httpd.serve_forever()
