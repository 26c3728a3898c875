#!/usr/bin/env python3
"""Stand-in for the maker's HTTPS transfer server that part 012 (Torlavo.UpdateHTTPS) talks to, on 127.0.0.1
(plain HTTP: 012 takes the scheme with the address it is given).

Each base (account) is a folder ROOT/BASE; a file replaced by an upload or a restoration is first kept as a
saved version in ROOT/BASE/.archives/PATH/STAMP.
  POST /upload?base=B&chemin=/folder/name   the body is the file: stored as ROOT/B/folder/name, answers OK
  POST /dialogue                             a command, its fields separated by null characters:
    connexion LOGIN PASSWORD         the base of the login (the login itself; passwords are not checked)
    getliste FOLDER BASE             the folder's entries, one line each, 9 tab fields: base, D or F, path,
                                     name, md5, folder (a folder's own path, a file's folder), size,
                                     date dd/mm/yyyy hh:mm:ss, type; -1 if there is no such folder
    getliste_archive_version FILE BASE   the file's saved versions, newest first, in the same fields
                                     (folder /.archives/FILE, name STAMP); -1 if there are none
    restaurer_archive VERSION BASE   puts the saved version /.archives/FILE/STAMP back as FILE: OK, or -1
Usage: server.py --root DIR [--port N]; port 0 takes a free port. The first line printed is the port.
"""
import argparse, datetime, hashlib, os, shutil
from http.server import HTTPServer, BaseHTTPRequestHandler
from urllib.parse import urlsplit, parse_qs


class Handler(BaseHTTPRequestHandler):
    def log_message(self, *args):
        pass  # no request log: the tests read only the port line

    def answer(self, text, code=200):
        body = text.encode()
        self.send_response(code)
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def path_in_base(self, base, relative):
        root = os.path.join(self.server.root, base)
        path = os.path.realpath(os.path.join(root, relative.strip("/")))
        ok = base not in ("", ".", "..") and "/" not in base and (path == root or path.startswith(root + os.sep))
        return path if ok else None

    def archive(self, base, path):
        """Keeps the file at path (if any) as a saved version."""
        if os.path.isfile(path):
            relative = os.path.relpath(path, os.path.join(self.server.root, base))
            folder = os.path.join(self.server.root, base, ".archives", relative)
            os.makedirs(folder, exist_ok=True)
            shutil.move(path, os.path.join(folder, datetime.datetime.now().strftime("%Y%m%d-%H%M%S-%f")))

    def line(self, base, path, folder):
        st = os.stat(path)
        is_dir = os.path.isdir(path)
        name = os.path.basename(path)
        md5 = "" if is_dir else hashlib.md5(open(path, "rb").read()).hexdigest()
        kind = "Dossier" if is_dir else (os.path.splitext(name)[1].lstrip(".").upper() or "Fichier")
        own = folder.rstrip("/") + "/" + name
        date = datetime.datetime.fromtimestamp(st.st_mtime).strftime("%d/%m/%Y %H:%M:%S")
        return "\t".join([base, "D" if is_dir else "F", own, name, md5, own if is_dir else folder,
                          str(0 if is_dir else st.st_size), date, kind])

    def do_POST(self):
        url = urlsplit(self.path)
        body = self.rfile.read(int(self.headers.get("Content-Length", 0)))
        if url.path == "/upload":
            query = {k: v[0] for k, v in parse_qs(url.query).items()}
            base = query.get("base", "")
            path = self.path_in_base(base, query.get("chemin", ""))
            if not path or ".archives" in path.split(os.sep):
                return self.answer("-1")
            os.makedirs(os.path.dirname(path), exist_ok=True)
            self.archive(base, path)
            with open(path, "wb") as f:
                f.write(body)
            return self.answer("OK")
        if url.path != "/dialogue":
            return self.answer("", 404)
        fields = body.decode("utf-8").split("\0") + ["", "", ""]
        command, arg, base = fields[0], fields[1], fields[2]
        if command == "connexion":
            return self.answer(arg if arg and self.path_in_base(arg, "") else "-1")
        if command == "getliste":
            path = self.path_in_base(base, arg)
            if not path or not os.path.isdir(path):
                return self.answer("-1")
            folder = "/" + arg.strip("/")
            names = sorted(n for n in os.listdir(path) if n != ".archives")
            return self.answer("\n".join(self.line(base, os.path.join(path, n), folder) for n in names))
        if command == "getliste_archive_version":
            folder = "/.archives/" + arg.strip("/")
            path = self.path_in_base(base, folder)
            if not path or not os.path.isdir(path) or not os.listdir(path):
                return self.answer("-1")
            names = sorted(os.listdir(path), reverse=True)
            return self.answer("\n".join(self.line(base, os.path.join(path, n), folder) for n in names))
        if command == "restaurer_archive":
            version = self.path_in_base(base, arg)
            parts = arg.strip("/").split("/")
            target = self.path_in_base(base, "/".join(parts[1:-1]))
            if not version or not os.path.isfile(version) or parts[0] != ".archives" or not target:
                return self.answer("-1")
            self.archive(base, target)
            shutil.copyfile(version, target)
            return self.answer("OK")
        self.answer("-1")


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
