#!/usr/bin/env bash
# The maker's WebDAV server for TalleFen (003) stands in as Debian's lighttpd with mod_webdav
# (packages lighttpd, lighttpd-mod-webdav) on 127.0.0.1: GET fetches a file, PUT writes it back.
# Usage: stubs/WebDAV/serveur.sh ROOT [PORT]   (serves ROOT, by default on port 8080; the pid is in ROOT.pid)
set -eu
root="$(cd "$1" && pwd)"; port="${2:-8080}"
conf="$root.lighttpd.conf"
cat > "$conf" <<CONF
server.modules = ( "mod_webdav" )
server.document-root = "$root"
server.bind = "127.0.0.1"
server.port = $port
server.pid-file = "$root.pid"
server.errorlog = "$root.log"
webdav.activate = "enable"
webdav.is-readonly = "disable"
CONF
exec /usr/sbin/lighttpd -f "$conf"
