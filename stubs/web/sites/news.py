"""News and podcast feeds (019 RSS News, 017 Podcasts), their story pages and episode audio.

data/news.json holds the feeds (by full URL), the podcasts and the stories. A feed is built as
RSS 2.0 from the stories it lists; each item links to http://<host>/story/<id>.html, a page
built from the story's paragraphs. Podcast items carry an enclosure
http://<host>/audio/<id>.mp3 whose bytes (silent MPEG audio frames, as long as the episode's
seconds) are made on request. An address the data does not hold gets 404, which the feed
readers report as a feed they could not read."""
import datetime
import json
import os
from urllib.parse import urlsplit
from sites.page import html, xml, not_found, escape

DATA = "news.json"
DAYS = ["Mon", "Tue", "Wed", "Thu", "Fri", "Sat", "Sun"]
MONTHS = ["Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"]
FRAME = bytes([0xFF, 0xFB, 0x90, 0x00]) + bytes(413)   # MPEG-1 layer III, 128 kbit/s, 44.1 kHz
FRAMES_PER_SECOND = 44100 / 1152


def _hosts():
    with open(os.path.join(os.path.dirname(__file__), "..", "data", DATA), encoding="utf-8") as f:
        data = json.load(f)
    return sorted({urlsplit(u).hostname for u in list(data["feeds"]) + list(data["podcasts"])})


HOSTS = _hosts()


def rfc822(text):
    d = datetime.datetime.fromisoformat(text)
    return "%s, %02d %s %d %02d:%02d:%02d GMT" % (DAYS[d.weekday()], d.day, MONTHS[d.month - 1], d.year, d.hour, d.minute, d.second)


def audio_length(seconds):
    return int(seconds * FRAMES_PER_SECOND) * len(FRAME)


def handle(req):
    base = "http://" + req.host
    url = base + req.path
    if url in req.data["feeds"]:
        return feed(req, req.data["feeds"][url], base)
    if url in req.data["podcasts"]:
        return podcast(req.data["podcasts"][url], base)
    name, ext = os.path.splitext(req.path.rsplit("/", 1)[-1])
    if req.path.startswith("/story/") and ext == ".html" and name in owned(req, base):
        return story(req.data["stories"][name])
    if req.path.startswith("/audio/") and ext == ".mp3":
        for url, pod in req.data["podcasts"].items():
            for ep in pod["episodes"]:
                if ep["id"] == name and url.startswith(base + "/"):
                    return 200, "audio/mpeg", FRAME * (audio_length(ep["seconds"]) // len(FRAME))
    return not_found(req)


def owned(req, base):
    """The stories listed by the feeds of this host."""
    return {s for url, f in req.data["feeds"].items() if url.startswith(base + "/") for s in f["stories"]}


def channel(info):
    return ("<title>%s</title>\n<link>%s</link>\n<description>%s</description>\n<language>en-us</language>\n"
            % (escape(info["title"]), escape(info["link"]), escape(info["description"])))


def feed(req, info, base):
    items = []
    for sid in info["stories"]:
        s = req.data["stories"][sid]
        items.append("<item>\n<title>%s</title>\n<link>%s/story/%s.html</link>\n<author>%s</author>\n"
                     "<description>%s</description>\n<pubDate>%s</pubDate>\n</item>\n"
                     % (escape(s["title"]), base, sid, escape(s["author"]), escape(s["summary"]), rfc822(s["published"])))
    return xml('<?xml version="1.0" encoding="utf-8"?>\n<rss version="2.0">\n<channel>\n%s%s</channel>\n</rss>\n'
               % (channel(info), "".join(items)))


def podcast(info, base):
    items = []
    for ep in info["episodes"]:
        items.append('<item>\n<title>%s</title>\n<itunes:author>%s</itunes:author>\n<description>%s</description>\n'
                     '<enclosure url="%s/audio/%s.mp3" length="%d" type="audio/mpeg"/>\n<pubDate>%s</pubDate>\n</item>\n'
                     % (escape(ep["title"]), escape(info["author"]), escape(ep["summary"]), base, ep["id"],
                        audio_length(ep["seconds"]), rfc822(ep["published"])))
    return xml('<?xml version="1.0" encoding="utf-8"?>\n<rss version="2.0" xmlns:itunes="http://www.itunes.com/dtds/podcast-1.0.dtd">\n'
               '<channel>\n%s<itunes:author>%s</itunes:author>\n%s</channel>\n</rss>\n'
               % (channel(info), escape(info["author"]), "".join(items)))


def story(s):
    paras = "\n".join("<p>%s</p>" % escape(p) for p in s["body"])
    return html("""<html><head><title>%(t)s</title></head>
<body>
<div class="nav"><a href="/">Home</a> | <a href="/world/">World</a> | <a href="/science/">Science</a></div>
<h1>%(t)s</h1>
<p class="byline">By %(a)s</p>
%(p)s
<div class="footer">Daily news stand-in</div>
</body></html>""" % {"t": escape(s["title"]), "a": escape(s["author"]), "p": paras})
