"""Web stand-in for the UK and Ireland cinema listings site that plugin 010 (Movie Showtimes
(UK + IRL)) reads.

GET /cinemas/index.html?zip=<town, city or postcode>&sp=dr: the cinemas for a place, as a
hidden zip field (the place as the site understood it) and a "cid" list of cinemas. A postcode
finds cinemas of the same outward code first, then of the same postcode area; a town finds its
cinemas. A place with none gets the site's "No cinemas were found" page.

GET /cinemas/index.html?cid=<code>&sp=cr&zip=<place>: the cinema's films for the coming seven
days on one page: per film an <h4> title with its rating in brackets and a timetable with a row
per day (d/m) and a cell per time. An unknown cinema, or one with nothing on, gets "There are
no films showing".

Cinemas and films come from data/movies.json (section "yahoo_uk"), see sites/cinemas.py.
"""
import datetime
import re

from sites.cinemas import DATA, showings, today  # noqa: F401  (DATA names the data file)
from sites.page import html, escape, norm, not_found

HOSTS = ["uk.movies.yahoo.com"]
DAYS = 7
POSTCODE = re.compile(r"^([A-Z]{1,2})(\d[A-Z\d]?)(\d[A-Z]{2})?$")


def handle(req):
    if req.path.lower() not in ("/cinemas/index.html", "/cinemas/", "/cinemas"):
        return not_found(req)
    if req.query.get("cid"):
        return cinema_page(req)
    return search_page(req)


def outward(postcode):
    text = postcode.upper().replace(" ", "")
    return text[:-3] if len(text) > 4 else text


def find(cinemas, place):
    """(cinemas, the place as the site shows it back) for what the user typed."""
    text = place.upper().replace(" ", "")
    m = POSTCODE.match(text)
    if m:
        out = outward(text) if m.group(3) else text
        area = m.group(1)
        same = [c for c in cinemas if outward(c["postcode"]) == out]
        close = [c for c in cinemas if c not in same
                 and re.match(r"[A-Z]+", c["postcode"]).group(0) == area]
        shown = out + " " + m.group(3) if m.group(3) else out
        return same + close, shown
    wanted = norm(place)
    found = [c for c in cinemas if wanted and norm(c["town"]) == wanted]
    return found, (found[0]["town"] if found else place.strip())


def page(body):
    return html("<html><head><title>Yahoo! UK &amp; Ireland Movies - Cinemas</title></head>"
                "<body>\n%s\n</body></html>" % body)


def search_page(req):
    place = req.query.get("zip", "")
    found, shown = find(req.data.get("yahoo_uk", []), place)
    if not found:
        return page("<p>No cinemas were found for <b>%s</b>. Please check the town or postcode "
                    "and search again.</p>" % escape(place, False))
    out = ['<form action="/cinemas/index.html" method="get">',
           '<input type="hidden" name="zip" value="%s">' % escape(shown),
           '<input type="hidden" name="sp" value="cr">',
           '<select name="cid"><option value="*">Choose a cinema</option>']
    for c in found:
        out.append('<option value="%s">%s</option>' % (c["code"], escape(c["name"], False)))
    out.append('</select><input type="submit" value="Go"></form>')
    return page("\n".join(out))


def cinema_page(req):
    code = req.query.get("cid", "").strip()
    cinema = next((c for c in req.data.get("yahoo_uk", []) if c["code"] == code), None)
    films = {}     # title -> (rating, [(day, times)]), in order of first showing
    if cinema is not None:
        start = today()
        for n in range(DAYS):
            day = start + datetime.timedelta(days=n)
            for f in showings(req.data, cinema, day, "uk"):
                films.setdefault(f["title"], (f["rating"], []))[1].append((day, f["times"]))
    if not films:
        return page("<p>There are no films showing at this cinema at the moment.</p>")
    out = ["<h2>%s</h2><p>%s, %s</p>" % (escape(cinema["name"], False), escape(cinema["town"]),
                                         escape(cinema["postcode"]))]
    for title, (rating, days) in films.items():
        label = "%s (%s)" % (title, rating) if rating else title
        out.append("<h4><a href='/film?cid=%s'>%s</a></h4>" % (code, escape(label, False)))
        out.append("<table class='timetable'>")
        for day, times in days:
            cells = "".join("<td>%s</td>" % t.strftime("%H:%M") for t in times)
            out.append("<tr><th><b>%d/%d</b></th>%s</tr>" % (day.day, day.month, cells))
        out.append("</table>")
    return page("\n".join(out))
