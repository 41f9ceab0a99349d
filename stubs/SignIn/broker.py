#!/usr/bin/env python3
# Stand-in for the maker's sign-in broker, the web service at the online edition's OAuth2URL: answers the
# program's api/Importer/ (the companies signed in to, with their tokens) and api/Disconnect/ for the local
# online companies of the online SDK stand-in (stubs/Intuit.Ipp). The path of the address before
# /oauth2login/ names their folder, so one broker on 127.0.0.1 serves any folder. A realm's access token is
# one the company accepts (its AccessTokens.txt; one is made when none is listed); disconnecting takes the
# realm's tokens back. sData is plain "token~secret~realm" (MiscSupport.UnMakeSData reads it).
# Usage: broker.py PORT
import json, os, sys, uuid
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import parse_qs, unquote, urlsplit


def company_name(realm_dir):
    info = os.path.join(realm_dir, "CompanyInfo")
    name = os.path.basename(realm_dir)  # a company not opened yet is named after its realm
    for fn in sorted(os.listdir(info)) if os.path.isdir(info) else []:
        if fn.endswith(".json"):
            with open(os.path.join(info, fn), encoding="utf-8-sig") as f:
                name = json.load(f).get("CompanyName") or name
    return name


def access_token(realm_dir):
    fn = os.path.join(realm_dir, "AccessTokens.txt")
    known = []
    if os.path.exists(fn):
        with open(fn) as f:
            known = [t.strip() for t in f if t.strip()]
    if not known:
        known = [uuid.uuid4().hex]
        with open(fn, "a") as f:
            f.write(known[0] + "\n")
    return known[0]


class Broker(BaseHTTPRequestHandler):
    def do_GET(self):
        url = urlsplit(self.path)
        folder, found, call = unquote(url.path).partition("/oauth2login/")
        if not found:
            folder, found, call = unquote(url.path).partition("/oauth2logintest/")
        query = {k: v[0] for k, v in parse_qs(url.query).items()}
        if not found or not os.path.isdir(folder) or call not in ("api/Importer/", "api/Disconnect/"):
            return self.reply(404, {"Message": "No HTTP resource was found that matches the request URI '%s'." % self.path})
        if not query.get("Email"):
            return self.reply(400, {"Message": "An error has occurred.", "ExceptionMessage": "Email is missing"})
        realms = sorted(d for d in os.listdir(folder) if os.path.isdir(os.path.join(folder, d)))
        if call == "api/Disconnect/":
            if query.get("realmID") in realms:
                open(os.path.join(folder, query["realmID"], "AccessTokens.txt"), "w").close()
            return self.reply(200, True)
        if query.get("realmID"):  # a refresh asks for its own company
            realms = [r for r in realms if r == query["realmID"]]
        self.reply(200, [{"CompanyName": company_name(os.path.join(folder, r)), "Realmid": r,
                          "sData": "~".join((access_token(os.path.join(folder, r)), uuid.uuid4().hex, r))} for r in realms])

    def reply(self, status, body):
        data = json.dumps(body).encode("utf-8")
        self.send_response(status)
        self.send_header("Content-Type", "application/json; charset=utf-8")
        self.send_header("Content-Length", str(len(data)))
        self.end_headers()
        self.wfile.write(data)


ThreadingHTTPServer(("127.0.0.1", int(sys.argv[1])), Broker).serve_forever()
