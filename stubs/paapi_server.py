#!/usr/bin/env python3
"""Stand-in for the Product Advertising API (ItemLookup by EAN, ItemSearch by keywords) and the
cover images' server, answering from catalog.json and covers/ beside this file.

The program is pointed at it as its HTTP proxy (http_proxy=http://127.0.0.1:PORT), so it gets the
program's own request URLs. Requests are signed as the service asks (signature version 2,
HmacSHA256) and checked against the key pair it is started with.
"""
import argparse
import base64
import hashlib
import hmac
import json
import os
import unicodedata
import urllib.parse
import xml.etree.ElementTree as ET
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer

HERE = os.path.dirname(os.path.abspath(__file__))


def encode(value):
    return urllib.parse.quote(value, safe="-_.~")


def fold(text):
    return unicodedata.normalize("NFKC", text).casefold()


def add(parent, tag, text=None, **attributes):
    element = ET.SubElement(parent, tag, {k: str(v) for k, v in attributes.items()})
    if text is not None:
        element.text = str(text)
    return element


def item_element(items, item):
    element = add(items, "Item")
    add(element, "ASIN", item["ASIN"])
    image = item.get("LargeImage")
    if image:
        large = add(element, "LargeImage")
        add(large, "URL", image["URL"])
        add(large, "Height", image["Height"], Units="pixels")
        add(large, "Width", image["Width"], Units="pixels")
    attributes = add(element, "ItemAttributes")
    for name in ("Artist", "EAN", "Label"):
        add(attributes, name, item[name])
    add(attributes, "NumberOfDiscs", len(item["Discs"]))
    add(attributes, "ReleaseDate", item["ReleaseDate"])
    add(attributes, "RunningTime", item["RunningTime"], Units=item["Units"])
    add(attributes, "Title", item["Title"])
    tracks = add(element, "Tracks")
    for disc_number, titles in enumerate(item["Discs"], 1):
        disc = add(tracks, "Disc", Number=disc_number)
        for track_number, title in enumerate(titles, 1):
            add(disc, "Track", title, Number=track_number)


class Handler(BaseHTTPRequestHandler):
    key_id = secret = None
    catalog = []

    def do_GET(self):
        url = urllib.parse.urlsplit(self.path)
        host = (url.netloc or self.headers.get("Host", "")).lower()
        if url.path == "/onca/xml":
            return self.api(host, url.query)
        full = urllib.parse.urlunsplit(("http", host, url.path, url.query, ""))
        for item in self.catalog:
            image = item.get("LargeImage")
            if image and image["URL"] == full:
                with open(os.path.join(HERE, image["File"]), "rb") as f:
                    return self.reply(200, f.read(), "image/jpeg")
        self.reply(404, b"Not Found", "text/plain")

    def reply(self, status, body, content_type):
        self.send_response(status)
        self.send_header("Content-Type", content_type)
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def api(self, host, query):
        params = dict(urllib.parse.parse_qsl(query, keep_blank_values=True))
        operation = params.get("Operation", "")
        signature = params.pop("Signature", "")
        if params.get("AWSAccessKeyId") != self.key_id:
            return self.refuse(operation, "InvalidClientTokenId", "The AWS Access Key Id you provided does not exist in our records.")
        signed = "&".join(encode(k) + "=" + encode(v) for k, v in sorted(params.items(), key=lambda p: p[0].encode()))
        digest = hmac.new(self.secret.encode(), f"GET\n{host}\n/onca/xml\n{signed}".encode(), hashlib.sha256).digest()
        if not hmac.compare_digest(base64.b64encode(digest).decode(), signature):
            return self.refuse(operation, "SignatureDoesNotMatch", "The request signature we calculated does not match the signature you provided.")

        root = ET.Element(operation + "Response", xmlns="http://webservices.amazon.com/AWSECommerceService/" + params.get("Version", "2005-10-05"))
        items = add(root, "Items")
        request = add(items, "Request")
        add(request, "IsValid", "True")
        code, message, found = self.find(operation, params)
        if code:
            error = add(add(request, "Errors"), "Error")
            add(error, "Code", code)
            add(error, "Message", message)
        for item in found:
            item_element(items, item)
        self.reply(200, ET.tostring(root, encoding="utf-8", xml_declaration=True), "text/xml; charset=UTF-8")

    def refuse(self, operation, code, message):
        root = ET.Element(operation + "ErrorResponse", xmlns="http://ecs.amazonaws.com/doc/2011-08-01/")
        error = add(root, "Error")
        add(error, "Code", code)
        add(error, "Message", message)
        self.reply(403, ET.tostring(root, encoding="utf-8", xml_declaration=True), "text/xml; charset=UTF-8")

    def find(self, operation, params):
        """Returns (error code, error message, matching items)."""
        invalid = "AWS.InvalidParameterValue"
        page = params.get("ItemPage")
        if page is not None and not (page.isdigit() and 1 <= int(page) <= 10):
            return invalid, f"The value you specified for ItemPage is invalid: '{page}'. Valid values are 1 to 10.", []
        if operation == "ItemLookup":
            if params.get("IdType") != "EAN":
                return invalid, f"'{params.get('IdType', '')}' is not a valid value for IdType here. Use EAN.", []
            ean = params.get("ItemId", "")
            found = [i for i in self.catalog if i["EAN"] == ean]
            if not found:
                return invalid, f"{ean} is not a valid value for ItemId. Change the value and retry the request.", []
            return None, None, found
        if operation == "ItemSearch":
            if params.get("SearchIndex") != "Music":
                return invalid, f"'{params.get('SearchIndex', '')}' is not a valid value for SearchIndex.", []
            words = fold(params.get("Keywords", "")).split()
            found = [i for i in self.catalog if words and all(w in fold(i["Title"] + " " + i["Artist"]) for w in words)]
            if not found:
                return "AWS.ECommerceService.NoExactMatches", "No items matched your request. Try other keywords.", []
            return None, None, found
        return invalid, f"'{operation}' is not a valid value for Operation.", []


def main():
    parser = argparse.ArgumentParser(description=__doc__.splitlines()[0])
    parser.add_argument("--port", type=int, default=8080)
    parser.add_argument("--key-id", required=True)
    parser.add_argument("--secret", required=True)
    args = parser.parse_args()
    Handler.key_id, Handler.secret = args.key_id, args.secret
    with open(os.path.join(HERE, "catalog.json"), encoding="utf-8") as f:
        Handler.catalog = json.load(f)
    ThreadingHTTPServer(("127.0.0.1", args.port), Handler).serve_forever()


if __name__ == "__main__":
    main()
