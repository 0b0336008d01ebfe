"""Small helpers the site modules of the web stand-in share."""
from html import escape


def html(text, status=200):
    return status, "text/html; charset=utf-8", text


def xml(text, status=200):
    return status, "text/xml; charset=utf-8", text


def not_found(req):
    return 404, "text/plain", "Not found: " + req.url


def norm(text):
    """Lower-case and collapse spaces, for matching what a user typed against the data."""
    return " ".join((text or "").lower().replace(",", " ").split())


__all__ = ["html", "xml", "not_found", "norm", "escape"]
