"""Update check (018 CheckForUpdates): /files/podplus/plugins/PluginVersionInfo.xml and the
plugin files it points to.

PluginVersionInfo.xml is a DataSet document with its schema inline, one row per plugin in
data/updates.json whose file is in the served plugins folder (--plugins, by default the built
bin/Plugins); each row's downloadurl is that file on this site, served from the folder."""
import os
from sites.page import xml, not_found, escape

HOSTS = ["www.plugin-updates.example"]
DATA = "updates.json"
FOLDER = "/files/podplus/plugins/"
COLUMNS = ["pluginname", "name", "shortdescription", "version", "applicationversionrequired", "downloadurl"]


def handle(req):
    if not req.path.startswith(FOLDER):
        return not_found(req)
    name = req.path[len(FOLDER):]
    folder = req.config["plugins"]
    if name == "PluginVersionInfo.xml":
        return xml(version_info(req, folder))
    if name in {p["file"] for p in req.data["plugins"]} and os.path.isfile(os.path.join(folder, name)):
        with open(os.path.join(folder, name), "rb") as f:
            return 200, "application/octet-stream", f.read()
    return not_found(req)


def version_info(req, folder):
    fields = "".join('<xs:element name="%s" type="xs:string" minOccurs="0" />' % c for c in COLUMNS)
    rows = []
    for p in req.data["plugins"]:
        if os.path.isfile(os.path.join(folder, p["file"])):
            values = dict(p, downloadurl="http://%s%s%s" % (req.host, FOLDER, p["file"]))
            rows.append("<plugin>%s</plugin>" % "".join("<%s>%s</%s>" % (c, escape(values[c]), c) for c in COLUMNS))
    return ('<?xml version="1.0" standalone="yes"?>\n<PluginVersionInfo>\n'
            '<xs:schema id="PluginVersionInfo" xmlns="" xmlns:xs="http://www.w3.org/2001/XMLSchema" xmlns:msdata="urn:schemas-microsoft-com:xml-msdata">'
            '<xs:element name="PluginVersionInfo" msdata:IsDataSet="true"><xs:complexType><xs:choice minOccurs="0" maxOccurs="unbounded">'
            '<xs:element name="plugin"><xs:complexType><xs:sequence>%s</xs:sequence></xs:complexType></xs:element>'
            '</xs:choice></xs:complexType></xs:element></xs:schema>\n%s\n</PluginVersionInfo>\n' % (fields, "\n".join(rows)))
