"""Web stand-in for the US showtimes site that plugin 009 (Movie Showtimes (USA)) reads.

GET /showtimes/showtimes.html?z=<zip or "City, ST">&date=yyyyMMdd&nt=: the theaters near a zip
code (the same zip first, then those sharing its first three digits), or in a city named as in
their address. Each is numbered <a name="Tn">, with an "Address Row" and a theater?id= link.
A place with none gets the site's "no showtimes are available" page.

GET /showtimes/theater?id=<code>&date=yyyyMMdd: the theater's films that day between the
"Showtimes Rows" markers (title, "Rated X, genre; run time", times). An unknown id gets
"Unknown theater ID"; a day with no films "we have no showtime information".

Theaters and films come from data/movies.json (section "yahoo"), see sites/cinemas.py.
"""
import datetime
import re

from sites.cinemas import DATA, showings, clock12  # noqa: F401  (DATA names the data file)
from sites.page import html, escape, norm, not_found

HOSTS = ["movies.yahoo.com"]


def handle(req):
    path = req.path.lower()
    if path == "/showtimes/showtimes.html":
        return theaters_page(req)
    if path == "/showtimes/theater":
        return theater_page(req)
    return not_found(req)


def parse_date(text):
    try:
        return datetime.datetime.strptime(text or "", "%Y%m%d").date()
    except ValueError:
        return datetime.date.today()


def near(theaters, place):
    m = re.match(r"^\s*(\d{5})(-\d{4})?\s*$", place)
    if m:
        zip5 = m.group(1)
        same = [t for t in theaters if t["zip"] == zip5]
        close = [t for t in theaters if t["zip"] != zip5 and t["zip"][:3] == zip5[:3]]
        return same + close
    wanted = norm(place)
    if not wanted:
        return []
    # "Springfield, IL" matches an address "..., Springfield, IL 62704".
    return [t for t in theaters if wanted in norm(t["address"].rsplit(" ", 1)[0])]


def page(body):
    return html("<html><head><title>Yahoo! Movies - Showtimes</title></head><body>\n%s\n"
                "</body></html>" % body)


def theaters_page(req):
    place = req.query.get("z", "")
    day = parse_date(req.query.get("date"))
    found = near(req.data.get("yahoo", []), place)
    if not found:
        return page("<p>We're sorry, no showtimes are available for <b>%s</b>. Please check "
                    "the location and try again.</p>" % escape(place, False))
    out = ["<h1>Showtimes near %s</h1>" % escape(place, False), "<table>"]
    for n, t in enumerate(found, 1):
        out.append('<tr><td><a name="T%d"><b>%s</b></a></td></tr>' % (n, escape(t["name"], False)))
        out.append("<!-- Address Row --><tr><td><font class=ygfa> %s</font></td></tr>"
                   % escape(t["address"], False))
        out.append('<tr><td><a href="/showtimes/theater?id=%s&date=%s">Showtimes</a></td></tr>'
                   % (t["code"], day.strftime("%Y%m%d")))
    out.append("</table>")
    return page("\n".join(out))


def theater_page(req):
    code = req.query.get("id", "").strip()
    day = parse_date(req.query.get("date"))
    theater = next((t for t in req.data.get("yahoo", []) if t["code"] == code), None)
    if theater is None:
        return page("<p>Unknown theater ID: %s</p>" % escape(code, False))
    films = showings(req.data, theater, day, "us")
    head = "<h2>%s</h2><p>%s</p>" % (escape(theater["name"], False),
                                     escape(theater["address"], False))
    if not films:
        return page(head + "<p>Sorry, we have no showtime information for this theater on %s.</p>"
                    % day.strftime("%A %B %d"))
    out = [head, "<!-- Showtimes Rows --><table>"]
    for f in films:
        rating = "Rated %s" % f["rating"] if f["rating"] else "Not Rated"
        times = ", ".join('<a href="/showtimes/tickets/%s/%s/%s">%s</a>'
                          % (code, day.strftime("%Y%m%d"), t.strftime("%H%M"), clock12(t, " "))
                          for t in f["times"])
        out.append("<tr><td><font class=ygfa><b>%s</b></font><br><span class=ygfb>%s, %s; %s<br>"
                   "</span> %s</td></tr>" % (escape(f["title"], False), rating, f["genre"],
                                             f["runtime"], times))
    out.append("<tr><td></td></tr></table><!-- /Print Showtimes Rows -->")
    return page("\n".join(out))
