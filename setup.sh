#!/usr/bin/env bash
# Installs what building, testing and running the parts need (Debian packages).
set -euo pipefail
SUDO=""
[ "$(id -u)" = 0 ] || SUDO=sudo
PKGS="mono-complete xvfb xauth libgdiplus libsqlite3-0 sqlite3 fonts-ipafont-gothic fonts-ipafont-mincho fontconfig unixodbc odbcinst libsqliteodbc"
missing=""
for p in $PKGS; do
  dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"
done
if [ -n "$missing" ]; then
  $SUDO apt-get update -qq
  DEBIAN_FRONTEND=noninteractive $SUDO apt-get install -y -qq --no-install-recommends $missing
fi
# The Windows Japanese font names that the forms use, drawn with the IPA fonts.
here=$(cd "$(dirname "$0")" && pwd)
if ! cmp -s "$here/art/fonts-ja.conf" /etc/fonts/conf.d/99-fonts-ja.conf; then
  $SUDO cp "$here/art/fonts-ja.conf" /etc/fonts/conf.d/99-fonts-ja.conf
  $SUDO fc-cache -f >/dev/null 2>&1 || true
fi
