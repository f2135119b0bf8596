#!/usr/bin/env bash
# Stand-in for an installed Jaws screen reader, the installer's host, which is not rebuilt here:
# lays out the folders that Jaws has for each version and language given, as Mono sees them.
# Usage: stubs/jaws.sh "VERSION..." "LANGUAGE..."   e.g. stubs/jaws.sh "2024.0 2025.0" "enu ptb"
set -e
for v in $1; do
  mkdir -p "/Freedom Scientific/Jaws/$v"
  for l in $2; do
    mkdir -p "${XDG_CONFIG_HOME:-$HOME/.config}/Freedom Scientific/jaws/$v/settings/$l" \
      "/usr/share/Freedom Scientific/jaws/$v/settings/$l"
  done
done
