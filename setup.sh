#!/usr/bin/env bash
# Installs what building, testing and running the parts need (Debian packages).
set -euo pipefail
SUDO=""
[ "$(id -u)" = 0 ] || SUDO=sudo
PKGS="mono-complete xvfb xauth libgdiplus libsqlite3-0 sqlite3 fonts-ipafont-gothic"
missing=""
for p in $PKGS; do
  dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"
done
if [ -n "$missing" ]; then
  $SUDO apt-get update -qq
  DEBIAN_FRONTEND=noninteractive $SUDO apt-get install -y -qq --no-install-recommends $missing
fi
