"""Weather forecasts (021): /weather/local/<code>?cc=*&dayf=<days>&ut=&ud=&us=&up=.

A location is found in data/weather.json by its location id or one of its zip or postal codes.
The forecast is worked out for the request: today's date at the location, the month's normal
high and low and chance of rain, a day-by-day swing seeded by the location and date, sunrise
and sunset from latitude, longitude and date, and the units asked for (ut F|C, ud m|k,
us m|k, up i|m). A code the data does not hold gets the "Invalid location" answer."""
import datetime
import math
import random
from sites.page import xml, escape

HOSTS = ["xml.weather.com"]
DATA = "weather.json"
WIND = ["N", "NNE", "NE", "ENE", "E", "ESE", "SE", "SSE", "S", "SSW", "SW", "WSW", "W", "WNW", "NW", "NNW"]


def find(data, code):
    code = (code or "").strip().upper()
    for lid, loc in data["locations"].items():
        if code == lid or code in loc["codes"] or (len(code) == 6 and code[:3] in loc["codes"]):
            return lid, loc
    return None, None


def clock(hours):
    h = int(hours) % 24
    m = int(round((hours - int(hours)) * 60))
    if m == 60:
        h, m = (h + 1) % 24, 0
    return "%d:%02d %s" % ((h % 12) or 12, m, "AM" if h < 12 else "PM")


def sun(loc, day):
    """Sunrise and sunset in local standard time (hours), from the usual solar declination formula."""
    n = day.timetuple().tm_yday
    decl = math.radians(23.44) * math.sin(2 * math.pi * (284 + n) / 365)
    lat = math.radians(loc["lat"])
    cos_h = (math.sin(math.radians(-0.83)) - math.sin(lat) * math.sin(decl)) / (math.cos(lat) * math.cos(decl))
    half = math.degrees(math.acos(max(-1, min(1, cos_h)))) / 15
    b = 2 * math.pi * (n - 81) / 364
    eot = (9.87 * math.sin(2 * b) - 7.53 * math.cos(b) - 1.5 * math.sin(b)) / 60
    noon = 12 - eot - (loc["lon"] - 15 * loc["zone"]) / 15
    return noon - half, noon + half


def weather_for(data, lid, loc, day, part):
    """One half-day: temperature (F), sky text, chance of rain, wind speed (mph), direction, humidity."""
    rnd = random.Random("%s/%s/%s" % (lid, day.isoformat(), part))
    m = day.month - 1
    swing = rnd.uniform(-6, 6)
    temp = (loc["high"][m] if part == "d" else loc["low"][m]) + swing
    ppcp = max(0, min(100, int(round((loc["wet"][m] + rnd.uniform(-25, 35)) / 10.0)) * 10))
    for limit, dtext, ntext in data["skies"]:
        if ppcp < limit:
            sky = dtext if part == "d" else ntext
            break
    if ppcp >= 70 and temp < data["snow_below_f"]:
        sky = "Snow Showers" if ppcp < 90 else "Snow"
    wind = max(0, int(loc["wind"] + rnd.uniform(-6, 8)))
    deg = rnd.randrange(0, 360, 10)
    return {"temp": temp, "t": sky, "ppcp": ppcp, "wind": wind, "deg": deg, "hmid": int(55 + ppcp / 3 + rnd.uniform(-8, 8))}


def handle(req):
    lid, loc = find(req.data, req.path.rsplit("/", 1)[-1])
    if loc is None or not req.path.startswith("/weather/local/"):
        return xml('<?xml version="1.0" encoding="utf-8"?>\n<error>\n<err type="1">Invalid location provided.</err>\n</error>\n')
    q = req.query
    metric_t, metric_d, metric_s, metric_p = q.get("ut") == "C", q.get("ud") == "k", q.get("us") == "k", q.get("up") == "m"
    temp = (lambda f: "%d" % round((f - 32) * 5 / 9)) if metric_t else (lambda f: "%d" % round(f))
    speed = (lambda mph: "%d" % round(mph * 1.609)) if metric_s else (lambda mph: "%d" % mph)
    try:
        days = max(0, min(10, int(q.get("dayf", "0"))))
    except ValueError:
        days = 0
    now = datetime.datetime.now(datetime.timezone.utc).replace(tzinfo=None) + datetime.timedelta(hours=loc["zone"])
    today = now.date()
    stamp = "%d/%d/%02d %s Local Time" % (now.month, now.day, now.year % 100, clock(now.hour + now.minute / 60.0))
    rise, set_ = sun(loc, today)
    hour = now.hour + now.minute / 60.0
    cur = weather_for(req.data, lid, loc, today, "d" if rise <= hour < set_ else "n")
    inches = 30.02 + (cur["wind"] - loc["wind"]) * -0.04 - cur["ppcp"] / 400
    out = ['<?xml version="1.0" encoding="utf-8"?>', '<weather ver="2.0">',
           "<head><locale>en_US</locale><form>MEDIUM</form><ut>%s</ut><ud>%s</ud><us>%s</us><up>%s</up><ur>%s</ur></head>"
           % ("C" if metric_t else "F", "km" if metric_d else "mi", "km/h" if metric_s else "mph", "mb" if metric_p else "in", "mm" if metric_d else "in"),
           '<loc id="%s"><dnam>%s</dnam><tm>%s</tm><lat>%.2f</lat><lon>%.2f</lon><sunr>%s</sunr><suns>%s</suns><zone>%d</zone></loc>'
           % (lid, escape(loc["name"]), clock(hour), loc["lat"], loc["lon"], clock(rise), clock(set_), loc["zone"])]
    if "cc" in q:
        chill = cur["temp"] - (cur["wind"] * 0.7 if cur["temp"] < 50 else 0)
        out.append("<cc><lsup>%s</lsup><obst>%s</obst><tmp>%s</tmp><flik>%s</flik><t>%s</t>"
                   "<bar><r>%s</r><d>%s</d></bar><wind><s>%s</s><gust>%s</gust><d>%d</d><t>%s</t></wind><hmid>%d</hmid></cc>"
                   % (stamp, escape(loc["name"]), temp(cur["temp"]), temp(chill), cur["t"],
                      "%.0f" % (inches * 33.8639) if metric_p else "%.2f" % inches, "rising" if cur["ppcp"] < 40 else "falling",
                      speed(cur["wind"]), speed(cur["wind"] + 9) if cur["wind"] > 12 else "N/A", cur["deg"], WIND[int((cur["deg"] + 11.25) // 22.5) % 16], cur["hmid"]))
    if days:
        out.append("<dayf><lsup>%s</lsup>" % stamp)
        for i in range(days):
            day = today + datetime.timedelta(days=i)
            r, s = sun(loc, day)
            d, n = weather_for(req.data, lid, loc, day, "d"), weather_for(req.data, lid, loc, day, "n")
            hi = "N/A" if i == 0 and hour >= 15 else temp(d["temp"])   # today's high is gone by the afternoon
            parts = "".join('<part p="%s"><t>%s</t><wind><s>%s</s><gust>N/A</gust><d>%d</d><t>%s</t></wind><ppcp>%d</ppcp><hmid>%d</hmid></part>'
                            % (p, w["t"], speed(w["wind"]), w["deg"], WIND[int((w["deg"] + 11.25) // 22.5) % 16], w["ppcp"], w["hmid"])
                            for p, w in (("d", d), ("n", n)))
            out.append('<day d="%d" t="%s" dt="%s %d"><hi>%s</hi><low>%s</low><sunr>%s</sunr><suns>%s</suns>%s</day>'
                       % (i, day.strftime("%A"), day.strftime("%b"), day.day, hi, temp(n["temp"]), clock(r), clock(s), parts))
        out.append("</dayf>")
    out.append("</weather>")
    return xml("\n".join(out) + "\n")
