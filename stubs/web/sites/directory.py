"""Podcast directory (017 Podcasts, through 016's OPMLBrowser): OPML pages /discuss/reader$<n>.opml.

data/directory.json holds the pages: each is a list of sub-pages (outlines linking to their own
.opml page, which the browser fetches when the branch opens) or of feeds (outlines of type link,
named by the feed's title in data/news.json). The top page puts its list under
"Podcasts" / "Categories". A page the data does not hold is an OPML body with no outlines."""
import json
import os
import re
from sites.page import xml, escape

HOSTS = ["www.ipodder.org"]
DATA = "directory.json"


def handle(req):
    m = re.fullmatch(r"/discuss/reader\$(\d+)\.opml", req.path)
    page = req.data["pages"].get(m.group(1)) if m else None
    base = "http://%s/discuss/reader$" % req.host
    lines = []
    if page is not None:
        with open(os.path.join(os.path.dirname(__file__), "..", "data", "news.json"), encoding="utf-8") as f:
            podcasts = json.load(f)["podcasts"]
        for child in page.get("children", []):
            lines.append('<outline text="%s" type="link" url="%s%d.opml"/>'
                         % (escape(req.data["pages"][str(child)]["text"]), base, child))
        for url in page.get("feeds", []):
            lines.append('<outline text="%s" type="link" url="%s"/>' % (escape(podcasts[url]["title"]), escape(url)))
        if m.group(1) == str(req.data["top"]):
            lines = ['<outline text="Podcasts">', '<outline text="%s">' % escape(page["text"])] + lines + ["</outline>", "</outline>"]
    return xml('<?xml version="1.0" encoding="utf-8"?>\n<opml version="1.1">\n<head>\n<title>%s</title>\n</head>\n<body>\n%s\n</body>\n</opml>\n'
               % (escape(req.data["title"] + (": " + page["text"] if page else "")), "\n".join(lines)))
