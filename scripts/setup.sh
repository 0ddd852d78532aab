#!/bin/bash
# Installs, when missing, what the build, the tests and the start need: Mono, Xvfb and the
# French locale (the program reads and writes its files in the locale's encoding).
set -eu
if ! command -v mono >/dev/null || ! command -v Xvfb >/dev/null || ! command -v locale-gen >/dev/null; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete xvfb locales
fi
if ! locale -a | grep -qi '^fr_FR\.utf8$'; then
    grep -q '^fr_FR.UTF-8 UTF-8' /etc/locale.gen || echo 'fr_FR.UTF-8 UTF-8' >> /etc/locale.gen
    locale-gen
fi
