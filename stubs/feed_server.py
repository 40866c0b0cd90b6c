# Stand-in for the news feed's web server: answers every GET with the RSS file named on the
# command line. Usage: python3 stubs/feed_server.py FILE PORT, then set http_proxy=http://127.0.0.1:PORT
import http.server, sys


class Feed(http.server.BaseHTTPRequestHandler):
    def do_GET(self):
        body = open(sys.argv[1], "rb").read()
        self.send_response(200)
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)


http.server.HTTPServer(("127.0.0.1", int(sys.argv[2])), Feed).serve_forever()
