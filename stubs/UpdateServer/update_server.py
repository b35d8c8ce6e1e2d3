#!/usr/bin/env python3
"""Stand-in for the update server: a plain static HTTP server over a folder (it holds downl/update.dat and
downl/<version>/...). The programs name a fixed host, so they reach it through http_proxy; a proxied request
carries the whole URL, of which only the path is served.
Usage: update_server.py FOLDER PORT"""
import functools, http.server, sys, urllib.parse


class Handler(http.server.SimpleHTTPRequestHandler):
    def translate_path(self, path):
        return super().translate_path(urllib.parse.urlsplit(path).path)


if __name__ == "__main__":
    handler = functools.partial(Handler, directory=sys.argv[1])
    http.server.ThreadingHTTPServer(("127.0.0.1", int(sys.argv[2])), handler).serve_forever()
