"""Driving directions (003): /dd_result?newaddr=&csz=&country=&taddr=&tcsz=&tcountry=&textonly=1.

Each "City, State or Zip" is looked up in data/directions.json (a zip or Canadian postal code by
its first letters, else the city and state, in the country asked for). The route is made from
the two places: road distance from the straight-line distance times the road factor, time from
the data's speeds, and steps from the two street addresses and the places' highways. A place the
data does not hold gets the warning page (iwarn.gif and the message the plugin shows)."""
import math
import re
from sites.page import html, escape, norm

HOSTS = ["maps.yahoo.com"]
DATA = "directions.json"
COMPASS = ["north", "northeast", "east", "southeast", "south", "southwest", "west", "northwest"]


def find_place(data, csz, country):
    text = norm(csz)
    code = re.sub(r"\s", "", csz or "").upper()
    for p in data["places"]:
        if p["country"] != country:
            continue
        if code and any(code.startswith(z) for z in p["zips"]) and (code[:5].isdigit() or p["country"] == "ca"):
            return p
        words = text.split()
        city = norm(p["city"]).split()
        if words[:len(city)] == city and len(words) > len(city) and words[len(city)] in (p["state"].lower(), norm(data["states"][p["state"]])):
            return p
    return None


def miles(a, b):
    la1, la2 = math.radians(a["lat"]), math.radians(b["lat"])
    dl = math.radians(b["lon"] - a["lon"])
    c = math.sin(la1) * math.sin(la2) + math.cos(la1) * math.cos(la2) * math.cos(dl)
    return 3958.8 * math.acos(max(-1.0, min(1.0, c)))


def bearing(a, b):
    y = math.sin(math.radians(b["lon"] - a["lon"])) * math.cos(math.radians(b["lat"]))
    x = math.cos(math.radians(a["lat"])) * math.sin(math.radians(b["lat"])) - \
        math.sin(math.radians(a["lat"])) * math.cos(math.radians(b["lat"])) * math.cos(math.radians(b["lon"] - a["lon"]))
    return COMPASS[int(((math.degrees(math.atan2(y, x)) + 360 + 22.5) % 360) // 45)]


def street(address):
    return re.sub(r"^\d+[A-Za-z]?\s+", "", address.strip()) or address.strip()


def warning(what, value):
    return html("""<html><head><title>Driving Directions</title></head><body>
<table width="100%%"><tr><td><img src="/i/iwarn.gif" width="14" height="14"><div class="ymapwarn">&nbsp;</div><em class="ymaperrmsg">We could not find the %s: <b>%s</b></em><br>Please check the city, state or zip code and the country.</td></tr>
<tr><td><a href="/dd_result">Try again</a></td></tr></table>
</body></html>""" % (what, escape(value)))


def handle(req):
    q = req.query
    data = req.data
    start = find_place(data, q.get("csz", ""), q.get("country", "us"))
    if start is None:
        return warning("starting location", q.get("csz", ""))
    end = find_place(data, q.get("tcsz", ""), q.get("tcountry", "us"))
    if end is None:
        return warning("destination", q.get("tcsz", ""))
    metric = start["country"] == "ca" and end["country"] == "ca"
    unit = "km" if metric else "mi"
    scale = 1.609344 if metric else 1.0
    from_addr, to_addr = q.get("newaddr", "").strip(), q.get("taddr", "").strip()
    local_a = 0.3 + (len(from_addr) % 7) / 10.0      # the street part at each end, in miles
    local_b = 0.2 + (len(to_addr) % 5) / 10.0
    road = miles(start, end) * data["road_factor"]
    steps = [("Start at <b>%s</b>" % escape(place_text(from_addr, start)), None),
             ("Head <b>%s</b> on <b>%s</b>" % (bearing(start, end) if road else "north", escape(street(from_addr) or "the street")), local_a)]
    hours = (local_a + local_b) / data["speed_mph"]["city"]
    if road > 0:
        if start["highway"] == end["highway"]:
            steps.append(("Take <b>%s</b> toward <b>%s</b>" % (start["highway"], escape(end["city"])), road))
        else:
            steps.append(("Take <b>%s</b>" % start["highway"], road * 0.4))
            steps.append(("Merge onto <b>%s</b> toward <b>%s</b>" % (end["highway"], escape(end["city"])), road * 0.6))
        steps.append(("Take the exit toward <b>%s</b> downtown" % escape(end["city"]), 1.1))
        hours += road / data["speed_mph"]["highway"] + 1.1 / data["speed_mph"]["city"]
    turn = "LEFT" if sum(map(ord, to_addr)) % 2 else "RIGHT"
    steps.append(("Turn <b>%s</b> onto <b>%s</b>" % (turn, escape(street(to_addr) or "the street")), local_b))
    steps.append(("Arrive at <b>%s</b>" % escape(place_text(to_addr, end)), None))
    total = sum(d for _, d in steps if d) * scale
    mins = int(round(hours * 60))
    rows = "\n".join("<tr><td>%d.</td><td>%s%s</td></tr>" % (i + 1, s, " - go %.1f %s" % (d * scale, unit) if d else "")
                     for i, (s, d) in enumerate(steps))
    return html("""<html><head><title>Driving Directions</title></head><body>
<div id="ymapsum"><table width="100%%">
<tr><td class="ymaprtpts"><img src="/i/s.gif" alt="Start">%(a)s</td></tr>
<tr><td class="ymaprtpts"><img src="/i/e.gif" alt="End">%(b)s</td></tr>
<tr><td class="ymaprtpts">Distance:</td><td>%(d).1f %(u)s</td></tr>
<tr><td class="ymaprtpts">Approximate Travel Time:</td><td>%(h)d hrs	%(m)d mins</td></tr>
</table></div>
<div id="ymapdir"><table class="hdr"><tr><th>Directions</th><th>Distance</th></tr></table>
<table width="100%%">
%(r)s
</table>
</div>
<div class="foot">When using any driving directions, check the road and obey all signs.</div>
</body></html>""" % {"a": escape(place_text(from_addr, start)), "b": escape(place_text(to_addr, end)),
                     "d": total, "u": unit, "h": mins // 60, "m": mins % 60, "r": rows})


def place_text(address, place):
    return ", ".join(x for x in (address, place["city"], place["state"]) if x)
