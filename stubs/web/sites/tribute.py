"""Web stand-in for the Canadian showtimes site that plugin 008 (Movie Showtimes (Canada)) reads.

POST /showtimes/fullSearch.asp (form fields Province/ProvinceSelected, cityFlag,
CitySelected/City): the search page, with a "Select a city" list of the province's cities (value
= city code) and a "Select a theatre" list of the selected city's theatres (or of the whole
province when no city is selected). A city code the province doesn't have, or a city without
theatres, gets HTTP 500, which the plugin reports as no theatres found.

GET /showtimes/fullSearchAction.asp?caseTypes=&province=&city=&theatre=&movies=&dates=MM/dd/yyyy:
one theatre's films for that day, each as <A class="MovieTitle">title</A> (rating) times. An
unknown theatre, or a day it shows nothing, gets the site's "No results for the selected" page.

Cinemas and films come from data/movies.json (section "tribute"), see sites/cinemas.py.
"""
import datetime
import re

from sites.cinemas import DATA, showings, clock12  # noqa: F401  (DATA names the data file)
from sites.page import html, escape, not_found

HOSTS = ["tribute.ca", "www.tribute.ca"]

PROVINCES = [("AB", "Alberta"), ("BC", "British Columbia"), ("MB", "Manitoba"),
             ("NB", "New Brunswick"), ("NFLD", "Newfoundland"), ("NS", "Nova Scotia"),
             ("ON", "Ontario"), ("PEI", "Prince Edward Island"), ("QC", "Quebec"),
             ("SK", "Saskatchewan"), ("YUKON", "Yukon")]


def handle(req):
    path = req.path.lower()
    if path == "/showtimes/fullsearch.asp":
        return search_page(req)
    if path == "/showtimes/fullsearchaction.asp":
        return results_page(req)
    return not_found(req)


def field(values, *names):
    for name in names:
        value = values.get(name, "").strip()
        if value and value != "0":
            return value
    return ""


def cities_of(req, province):
    return req.data.get("tribute", {}).get(province.upper(), [])


def search_page(req):
    values = dict(req.query, **req.form)
    province = field(values, "ProvinceSelected", "Province")
    city_code = field(values, "CitySelected", "City") if values.get("cityFlag") == "1" else ""
    cities = cities_of(req, province)
    chosen = [c for c in cities if c["code"] == city_code] if city_code else cities
    if values.get("cityFlag") == "1" and not any(c["theatres"] for c in chosen):
        # The site fails on a city it doesn't know or that has no theatres.
        return html("<html><body><h1>Internal Server Error</h1>No theatres for city %s</body>"
                    "</html>" % escape(city_code), 500)
    out = ["<html><head><title>Movie Showtimes - Full Search</title></head><body>",
           '<form name="fullSearch" method="post" action="fullSearch.asp">',
           '<select name="Province"><option value="">Select a province</option>']
    for code, name in PROVINCES:
        sel = " selected" if code == province.upper() else ""
        out.append('<option value="%s"%s>%s</option>' % (code, sel, name))
    out.append("</select>")
    out.append('<select name="City"><option value="0">Select a city</option>')
    for c in cities:
        sel = " selected" if c["code"] == city_code else ""
        out.append('<option value="%s"%s>%s</option>' % (c["code"], sel, escape(c["name"], False)))
    out.append("</select>")
    out.append('<select name="Theatre"><option value="0">Select a theatre</option>')
    for c in chosen:
        for t in c["theatres"]:
            out.append('<option value="%s">%s</option>' % (t["code"], escape(t["name"], False)))
    out.append("</select>")
    out.append('<input type="submit" value="Search"></form></body></html>')
    return html("\n".join(out))


def parse_date(text):
    m = re.match(r"\s*(\d{1,2})\D(\d{1,2})\D(\d{4})", text or "")
    if not m:
        return None
    try:
        return datetime.date(int(m.group(3)), int(m.group(1)), int(m.group(2)))
    except ValueError:
        return None


def no_results(what):
    return html("<html><body><p class=\"error\">No results for the selected %s. Please try "
                "another search.</p></body></html>" % what)


def results_page(req):
    q = req.query
    province = q.get("province", "")
    city_code = q.get("city", "").replace("''", "'")
    name = q.get("theatre", "").replace("''", "'").strip().lower()
    day = parse_date(q.get("dates"))
    theatre = None
    for c in cities_of(req, province):
        if city_code and c["code"] != city_code:
            continue
        for t in c["theatres"]:
            if t["name"].lower() == name:
                theatre = t
    if theatre is None:
        return no_results("theatre")
    films = showings(req.data, theatre, day, "ca") if day else []
    if not films:
        return no_results("date")
    out = ["<html><head><title>Movie Showtimes</title></head><body>",
           '<h2 class="TheatreName">%s</h2>' % escape(theatre["name"], False),
           "<p>Showtimes for %s</p>" % day.strftime("%A %B %d %Y"),
           '<table class="results">']
    for f in films:
        times = "&nbsp;".join(clock12(t) for t in f["times"])
        out.append('<tr><td><A class="MovieTitle" href="/movies/%s">%s</A> (%s) %s</td></tr>'
                   % (re.sub(r"\W+", "-", f["title"].lower()), escape(f["title"], False),
                      f["rating"] or "NR", times))
    out.append("</table></body></html>")
    return html("\n".join(out))
