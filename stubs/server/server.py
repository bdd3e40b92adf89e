#!/usr/bin/python3
"""Stand-in for the vendor's web server (http://pdfapp.example/, http://cataloghi.example/)
and for its update FTP server (ftp://203.0.113.10/), for VETRINA.

Everything is read from a data folder given on the command line:
  DATA_DIR/catalogo.json   {"categorie": [{"id", "nome", "immagine", "documenti": [{"id", "nome",
                           "rev_label", "tid", "file", "file_thumb", "pages": [page text, ...]}]}]}
                           as in sample/; what is left out takes the defaults of categories()
  DATA_DIR/notifiche.json  notices (a list)
  DATA_DIR/<files>         PDFs and images, served as http://pdfapp.example/files/<name>
  DATA_DIR/updates/*.PK    update packages, listed by /updates and served over FTP
  DATA_DIR/eventi.jsonl    written: the events posted with action=data, one JSON per line

Usage: python3 server.py DATA_DIR [--port 8099] [--ftp-port 2121]
The client reaches it through http_proxy=http://127.0.0.1:PORT, so the request line holds
an absolute URL; its host is ignored. Port 0 picks a free port; the "ready" line shows it.
Needs Debian's python3-pyftpdlib, and pdftotext (poppler-utils) only when a document in
catalogo.json has no "pages".
"""
import argparse, json, logging, mimetypes, os, signal, subprocess, tempfile, threading
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import urlsplit, parse_qs, quote, unquote

BASE = "http://pdfapp.example/files/"
DATA = "."
LOCK = threading.Lock()


def load(name, default):
    path = os.path.join(DATA, name)
    if not os.path.exists(path):
        return default
    with open(path, encoding="utf-8-sig") as f:
        return json.load(f)


def url(name):
    """A file name of the data folder becomes its absolute URL ("" stays "")."""
    if not name or "://" in name:
        return name or ""
    return BASE + quote(name)


def pages(doc):
    """[{testo, thumb}] from the document's "pages" (strings or objects), else from its PDF."""
    items = doc.get("pages")
    if items is None:
        try:
            out = subprocess.run(["pdftotext", "-enc", "UTF-8", os.path.join(DATA, doc["file"]), "-"],
                                 capture_output=True, check=True).stdout.decode("utf-8", "replace")
            items = [" ".join(p.split()) for p in out.split("\f")][:-1] or [""]
        except (OSError, KeyError, subprocess.CalledProcessError):
            items = []
    stem = os.path.splitext(doc.get("file", ""))[0]
    result = []
    for n, p in enumerate(items, 1):
        p = p if isinstance(p, dict) else {"testo": p}
        thumb = p.get("thumb")
        if thumb is None:   # a page image <pdf name>-<n>.png/.jpg beside the PDF, else the doc thumbnail
            found = [f"{stem}-{n}{e}" for e in (".png", ".jpg") if os.path.isfile(os.path.join(DATA, f"{stem}-{n}{e}"))]
            thumb = found[0] if found else doc.get("file_thumb", "")
        result.append({"testo": p.get("testo", ""), "thumb": url(thumb)})
    return result


def document(doc, i):
    tid = doc.get("tid", 0)
    return {"id": doc["id"], "ord_id": doc.get("ord_id", i), "tid": tid,
            "rev_label": doc.get("rev_label", ""), "nome": doc.get("nome", ""),
            "file": url(doc.get("file", "")), "file_thumb": url(doc.get("file_thumb", "")),
            "file_tid": doc.get("file_tid", tid), "pages": pages(doc)}


def categories():
    out = []
    for i, cat in enumerate(load("catalogo.json", {}).get("categorie", []), 1):
        img = cat.get("immagine", "")
        out.append({"id": cat["id"], "ord_id": cat.get("ord_id", i), "tid": cat.get("tid", 0),
                    "nome": cat.get("nome", ""), "immagine": url(img),
                    "immagine_tid": cat.get("immagine_tid", cat.get("tid", 0) if img else 0),
                    "documenti": [document(d, j) for j, d in enumerate(cat.get("documenti", []), 1)]})
    return out


def find_doc(ident):
    for cat in load("catalogo.json", {}).get("categorie", []):
        for d in cat.get("documenti", []):
            if str(d.get("id")) == str(ident):
                return d
    return None


def number(text):
    """A number from text such as "0", "20261216003316" or "2.0261216003316E+13" (a '+' left
    unencoded in the query string arrives as a space)."""
    try:
        return float(str(text).strip().replace(" ", "+"))
    except (TypeError, ValueError):
        return 0.0


def notices(query):
    t = number(query.get("timestamp", "0"))
    out = []
    for n in load("notifiche.json", []):
        if number(n.get("dataora")) <= t:
            continue
        n = dict(n)
        doc = find_doc(n.get("documento", 0)) if n.get("documento") else None
        n.setdefault("documento", 0)
        n.setdefault("tid_documento", doc.get("tid", 0) if doc else 0)
        n.setdefault("documento_rev_label", doc.get("rev_label", "") if doc else "")
        n.setdefault("documento_nome", doc.get("nome", "") if doc else "")
        n.setdefault("tid_notifica", int(number(n.get("dataora"))))
        n["dataora"] = str(n.get("dataora"))
        out.append(n)
    stamp = max([int(number(n["dataora"])) for n in out], default=t)
    return {"error": False, "timestamp": int(stamp) if stamp == int(stamp) else stamp, "notifiche": out}


def error(code, message):
    return {"error": True, "error_code": str(code), "error_message": message}


class Handler(BaseHTTPRequestHandler):
    protocol_version = "HTTP/1.1"   # keep-alive, Content-Length, "Expect: 100-continue" answered

    def log_message(self, fmt, *args):   # quiet
        pass

    def send(self, status, body, ctype="application/json; charset=utf-8"):
        if not isinstance(body, bytes):
            body = json.dumps(body, ensure_ascii=False).encode("utf-8")
        self.send_response(status)
        self.send_header("Content-Type", ctype)
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def do_GET(self, body=None):
        parts = urlsplit(self.path)
        path = unquote(parts.path)
        query = {k: v[-1] for k, v in parse_qs(parts.query, keep_blank_values=True).items()}
        try:
            if path.startswith("/files/"):
                return self.file(path[len("/files/"):])
            if path.rstrip("/") == "/updates":
                return self.send(200, self.updates())
            if path != "/":
                return self.send(404, error(404, "not found: " + path))
            self.send(200, self.action(query.get("action", ""), query, body))
        except (ValueError, KeyError, TypeError, AttributeError) as e:
            self.send(200, error(500, "bad data: %r" % e))

    def do_POST(self):
        length = int(self.headers.get("Content-Length") or 0)
        self.do_GET(self.rfile.read(length) if length > 0 else b"")

    def action(self, name, query, body):
        if name == "data":
            try:
                events = json.loads(body.decode("utf-8-sig") or "[]") if body is not None else []
            except ValueError:
                return error(400, "the body is not JSON")
            if not isinstance(events, list):
                return error(400, "the body is not a JSON list")
            result = {"error": False, "categorie": categories()}
            with LOCK, open(os.path.join(DATA, "eventi.jsonl"), "a", encoding="utf-8") as f:
                for e in events:
                    f.write(json.dumps(e, ensure_ascii=False) + "\n")
            return result
        if name == "notifiche":
            return notices(query)
        if name == "documento":
            doc = find_doc(query.get("id"))
            if doc is None:
                return error(404, "documento %s non trovato" % query.get("id"))
            return {"error": False, "documento": {"id": doc["id"], "pages": pages(doc)}}
        return error(400, "azione sconosciuta: " + name)

    def updates(self):
        folder = os.path.join(DATA, "updates")
        names = sorted(os.listdir(folder)) if os.path.isdir(folder) else []
        return [{"name": n} for n in names
                if n.upper().endswith(".PK") and os.path.isfile(os.path.join(folder, n))]

    def file(self, name):
        path = os.path.join(DATA, name)
        if not name or "/" in name or "\\" in name or name.startswith(".") or not os.path.isfile(path):
            return self.send(404, b"not found\n", "text/plain")
        with open(path, "rb") as f:
            data = f.read()
        self.send(200, data, mimetypes.guess_type(name)[0] or "application/octet-stream")


def stop(signum, frame):
    signal.signal(signal.SIGTERM, signal.SIG_IGN)   # one signal is enough: the rest would break the cleanup
    signal.signal(signal.SIGINT, signal.SIG_IGN)
    raise KeyboardInterrupt


def main():
    global DATA
    ap = argparse.ArgumentParser(description="stand-in for the vendor's web and update FTP servers")
    ap.add_argument("data_dir")
    ap.add_argument("--port", type=int, default=8099)
    ap.add_argument("--ftp-port", type=int, default=2121)
    a = ap.parse_args()
    DATA = os.path.abspath(a.data_dir)
    if not os.path.isdir(DATA):
        ap.error("no such folder: " + DATA)
    logging.basicConfig(level=logging.WARNING)   # pyftpdlib logs each connection otherwise

    from pyftpdlib.authorizers import DummyAuthorizer
    from pyftpdlib.handlers import FTPHandler
    from pyftpdlib.servers import FTPServer
    home = os.path.join(DATA, "updates")
    empty = None
    if not os.path.isdir(home):   # no packages: serve an empty folder, leave the data folder as is
        empty = tempfile.TemporaryDirectory()
        home = empty.name
    auth = DummyAuthorizer()
    auth.add_user("<FTP_USER>", "<FTP_PASSWORD>", home, perm="elr")   # VETRINA's login (CPrincipale)
    FTPHandler.authorizer = auth
    FTPHandler.banner = "update server stand-in"
    ftpd = FTPServer(("127.0.0.1", a.ftp_port), FTPHandler)

    httpd = ThreadingHTTPServer(("127.0.0.1", a.port), Handler)
    httpd.daemon_threads = True
    threading.Thread(target=httpd.serve_forever, args=(0.1,), daemon=True).start()
    signal.signal(signal.SIGTERM, stop)
    signal.signal(signal.SIGINT, stop)   # also when started in the background, where SIGINT is ignored
    print("ready http://127.0.0.1:%d ftp://127.0.0.1:%d" % (httpd.server_address[1], ftpd.address[1]),
          flush=True)
    try:
        ftpd.serve_forever(timeout=0.5, handle_exit=True)   # returns on Ctrl-C / SIGTERM
    finally:
        httpd.shutdown()
        httpd.server_close()
        if empty:
            empty.cleanup()


if __name__ == "__main__":
    main()
