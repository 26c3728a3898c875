#!/usr/bin/env python3
"""Stand-in for the maker's web-edition server that quavelia (part 030) talks to, on 127.0.0.1.

It answers the requests that quavelia sends, from files under --root:
  GET  /md5.php?fichier=/TORLAVO_WebDAV/x.exe   md5 (hex) of ROOT/TORLAVO_WebDAV/x.exe, empty if there is none
  GET  /TORLAVO_WebDAV/x.exe                    that file (the self-update)
  GET  /acces_torlavo/edition_web_tr.php?type=T&id_fichier=ID&clef=K
                                                the document ROOT/documents/ID, "ERREUR" if there is none
  POST /acces_torlavo/edition_web_tr.php        multipart upload (type=UPL, id_fichier, hash = sha1 of the
                                                file, gzdeflate, and the file): stored as ROOT/documents/ID,
                                                answers "OK", or "ERREUR" when the hash does not match
Keys (clef, cleffichier2) are not checked. Usage: server.py --root DIR [--port N]; port 0 takes a free
port. The first line printed is the port.
"""
import argparse, gzip, hashlib, os, re, sys
from http.server import HTTPServer, BaseHTTPRequestHandler
from urllib.parse import urlsplit, parse_qs


class Handler(BaseHTTPRequestHandler):
    def answer(self, body, code=200):
        self.send_response(code)
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def path_in_root(self, relative):
        path = os.path.realpath(os.path.join(self.server.root, relative.lstrip("/")))
        return path if path.startswith(self.server.root + os.sep) else None

    def do_GET(self):
        url = urlsplit(self.path)
        query = {k: v[0] for k, v in parse_qs(url.query).items()}
        if url.path == "/md5.php":
            path = self.path_in_root(query.get("fichier", ""))
            ok = path and os.path.isfile(path)
            self.answer(hashlib.md5(open(path, "rb").read()).hexdigest().encode() if ok else b"")
        elif url.path == "/acces_torlavo/edition_web_tr.php" and query.get("type") == "T":
            path = self.path_in_root("documents/" + query.get("id_fichier", ""))
            self.answer(open(path, "rb").read() if path and os.path.isfile(path) else b"ERREUR")
        else:
            path = self.path_in_root(url.path)
            if path and os.path.isfile(path):
                self.answer(open(path, "rb").read())
            else:
                self.answer(b"", 404)

    def do_POST(self):
        if urlsplit(self.path).path != "/acces_torlavo/edition_web_tr.php":
            return self.answer(b"", 404)
        boundary = re.search(r"boundary=(.+)", self.headers["Content-Type"]).group(1).encode()
        body = self.rfile.read(int(self.headers["Content-Length"]))
        nl = b"\r\n" if body.startswith(b"--" + boundary + b"\r\n") else b"\n"  # quavelia writes Environment.NewLine
        fields, data = {}, None
        for part in body.split(nl + b"--" + boundary)[:-1]:
            head, _, value = part.partition(nl + nl)
            name = re.search(rb'name="([^"]*)"', head)
            if not name:
                continue
            if b"filename=" in head:
                data = value
            else:
                fields[name.group(1).decode()] = value.decode()
        if data is not None and fields.get("gzdeflate") == "1":
            data = gzip.decompress(data)
        path = self.path_in_root("documents/" + fields.get("id_fichier", ""))
        if fields.get("type") != "UPL" or data is None or not path \
                or hashlib.sha1(data).hexdigest() != fields.get("hash", "").lower():
            return self.answer(b"ERREUR")
        os.makedirs(os.path.dirname(path), exist_ok=True)
        with open(path, "wb") as f:
            f.write(data)
        self.answer(b"OK")


def main():
    parser = argparse.ArgumentParser()
    parser.add_argument("--root", required=True)
    parser.add_argument("--port", type=int, default=0)
    args = parser.parse_args()
    server = HTTPServer(("127.0.0.1", args.port), Handler)
    server.root = os.path.realpath(args.root)
    print(server.server_address[1], flush=True)
    server.serve_forever()


if __name__ == "__main__":
    main()
