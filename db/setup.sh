#!/usr/bin/env bash
# Placeholder until the database lands: [A] writes it.
exit 0
