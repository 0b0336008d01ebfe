"""Web stand-in: what the three showtime sites (tribute, movies_yahoo, movies_yahoo_uk) share.
Their data is the "movies.json" data file: a film list and, per site, its cinemas, each with a
programme of films, times and weekdays. This module registers no host."""
import datetime

DATA = "movies.json"


def showings(data, cinema, day, country):
    """The films a cinema shows on one day, in programme order: a list of dicts with title,
    rating (for the country, "" if unrated), genre, runtime and times (datetime.time)."""
    films = data.get("films", {})
    result = []
    for entry in cinema.get("programme", []):
        days = entry.get("days")
        if days is not None and day.weekday() not in days:
            continue
        film = films[entry["film"]]
        result.append({
            "title": film["title"],
            "rating": film.get("rating", {}).get(country, ""),
            "genre": film.get("genre", ""),
            "runtime": film.get("runtime", ""),
            "times": [datetime.datetime.strptime(t, "%H:%M").time() for t in entry["times"]],
        })
    return result


def clock12(t, space=""):
    """1:00pm (space="") or 1:00 pm (space=" ")."""
    return "%d:%02d%s%s" % ((t.hour + 11) % 12 + 1, t.minute, space, "am" if t.hour < 12 else "pm")


def today():
    return datetime.date.today()
