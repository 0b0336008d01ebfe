"""Horoscope site (005): /astrology/general/dailyextended/<Sign>/<yyyyMMdd>.

The day's forecast is put together from the sign's entries in data/horoscope.json and the date:
the date picks the theme, mood and advice lines, so each sign and day reads differently."""
import datetime
from sites.page import html, escape

HOSTS = ["astrology.yahoo.com"]


def handle(req):
    parts = [p for p in req.path.split("/") if p]
    # astrology / general / dailyextended / Sign / yyyyMMdd
    signs = {s.lower(): s for s in req.data["signs"]}
    if len(parts) != 5 or parts[:3] != ["astrology", "general", "dailyextended"] or parts[3].lower() not in signs:
        return html("<html><body><p>That sign is not on this site.</p></body></html>")
    sign = signs[parts[3].lower()]
    try:
        day = datetime.datetime.strptime(parts[4], "%Y%m%d").date()
    except ValueError:
        return html("<html><body><p>No forecast for that date.</p></body></html>")
    info = req.data["signs"][sign]
    pools = req.data["lines"]
    n = day.toordinal() + list(signs.values()).index(sign)
    text = "%s (%s, ruled by %s): %s %s %s" % (
        day.strftime("%A, %B %d").replace(" 0", " "), info["element"], info["ruler"],
        pools["theme"][n % len(pools["theme"])].format(sign=sign),
        pools["mood"][(n // 2) % len(pools["mood"])],
        pools["advice"][(n * 7) % len(pools["advice"])])
    return html("""<html><head><title>%(s)s Daily Extended Horoscope</title></head><body>
<h1>%(s)s</h1>
<div class="daily">Daily Overview<table><tr><td>See the teen forecast below.</td></tr></table></div>
<div class="teen">Daily Teen Forecast<table width="100%%"><tr><td><b>%(s)s</b><br>
%(t)s
</td></tr></table></div>
</body></html>""" % {"s": escape(sign), "t": escape(text)})
